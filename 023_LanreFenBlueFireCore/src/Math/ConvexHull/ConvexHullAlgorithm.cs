/*
 * GetConvexHull and GetDelaunayTriangulation both run BuildHull on plain coordinate arrays.
 * CreateFaces then wraps the resulting facets, mapping vertex indices back to the caller's
 * vertices and linking neighbouring faces. BuildHull keeps two shared structures: the list of live
 * facets, and a ridge dictionary mapping each sorted set of d-1 vertex indices to the facets that
 * contain it. The ridge dictionary finds neighbours during the visibility search and decides which
 * ridges form the horizon. Facets refer to vertices by their index into the input list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math.Triangulation;

namespace LanreFen.BlueFire.Core.Math.ConvexHull
{
    /// <summary>
    /// Quickhull in any dimension d (the length of the vertex positions): an initial simplex of
    /// d+1 points, then the farthest outside point of a face is added repeatedly, replacing the
    /// faces it sees by new faces over their horizon. Points closer than the plane distance
    /// tolerance to a face count as on it. The Delaunay triangulation is the lower hull of the
    /// points lifted onto a paraboloid in d+1 dimensions.
    /// </summary>
    internal static class ConvexHullAlgorithm
    {
        /// <summary>
        /// Returns false with a null hull when BuildHull finds too few points or points that do not
        /// span the full dimension. Points lists only the input vertices that lie on some face, in
        /// ascending input index.
        /// </summary>
        internal static bool GetConvexHull<TVertex, TFace>(IList<TVertex> data, double planeDistanceTolerance,
            out ConvexHull<TVertex, TFace> convexHull)
            where TVertex : IConvexVertex
            where TFace : ConvexFace<TVertex, TFace>, new()
        {
            convexHull = null;
            var positions = data.Select(v => v.Position).ToList();
            var facets = BuildHull(positions, planeDistanceTolerance);
            if (facets == null)
                return false;

            var faces = CreateFaces<TVertex, TFace>(data, facets);
            convexHull = new ConvexHull<TVertex, TFace>
            {
                Points = facets.SelectMany(f => f.Vertices).Distinct().OrderBy(i => i).Select(i => data[i]).ToList(),
                Faces = faces
            };
            return true;
        }

        internal static TCell[] GetDelaunayTriangulation<TVertex, TCell>(IList<TVertex> data, double planeDistanceTolerance)
            where TVertex : IConvexVertex
            where TCell : TriangulationCell<TVertex, TCell>, new()
        {
            // data must be non-empty, since the dimension is read from its first vertex.
            var dimension = data[0].Position.Length;
            // Centering and scaling keep the lifted coordinate of the same size as the others.
            var center = new double[dimension];
            foreach (var v in data)
                for (var k = 0; k < dimension; k++) center[k] += v.Position[k] / data.Count;
            // scale is the largest absolute coordinate offset from the centroid, so normalized
            // coordinates lie in [-1, 1]. For example, (0,0), (4,0), (0,2), (4,2) have centroid
            // (2,1) and scale 2.
            var scale = 0.0;
            foreach (var v in data)
                for (var k = 0; k < dimension; k++) scale = System.Math.Max(scale, System.Math.Abs(v.Position[k] - center[k]));
            // When all points are equal this avoids a division by zero. The identical lifted
            // points then span nothing, so BuildHull returns null.
            if (scale == 0.0) scale = 1.0;

            var lifted = data.Select(v =>
            {
                var p = new double[dimension + 1];
                for (var k = 0; k < dimension; k++)
                {
                    p[k] = (v.Position[k] - center[k]) / scale;
                    // The lifted coordinate is the squared distance from the centroid in
                    // normalized units. For example, (1, -0.5) lifts to (1, -0.5, 1.25).
                    p[dimension] += p[k] * p[k];
                }
                return p;
            }).ToList();

            var facets = BuildHull(lifted, planeDistanceTolerance);
            if (facets == null)
                return new TCell[0];

            // Faces whose outward normal points down in the lifted coordinate form the lower hull.
            var lower = facets.Where(f => f.Normal[dimension] < -planeDistanceTolerance).ToList();
            // Faces whose lifted normal component is within tolerance of zero (vertical faces) are
            // left out along with the upper ones. Adjacency is built only among the lower faces,
            // so a neighbour across an excluded face stays null.
            return CreateFaces<TVertex, TCell>(data, lower);
        }

        private static TFace[] CreateFaces<TVertex, TFace>(IList<TVertex> data, List<Facet> facets)
            where TVertex : IConvexVertex
            where TFace : ConvexFace<TVertex, TFace>, new()
        {
            var faces = facets.Select(f => new TFace
            {
                Vertices = f.Vertices.Select(i => data[i]).ToArray(),
                Normal = f.Normal,
                Adjacency = new TFace[f.Vertices.Length]
            }).ToArray();

            // Faces are paired through their ridges. A ridge listed by exactly two faces links
            // them, and each face stores the other at the index of its own vertex that is not on
            // the ridge. A ridge seen once, such as on the rim of the lower hull, leaves that
            // entry null.
            var byRidge = new Dictionary<string, List<(int Face, int Opposite)>>();
            for (var i = 0; i < facets.Count; i++)
                for (var j = 0; j < facets[i].Vertices.Length; j++)
                {
                    var key = RidgeKey(facets[i].Vertices, j);
                    if (!byRidge.TryGetValue(key, out var list)) byRidge[key] = list = new List<(int, int)>();
                    list.Add((i, j));
                }
            foreach (var pair in byRidge.Values.Where(l => l.Count == 2))
            {
                faces[pair[0].Face].Adjacency[pair[0].Opposite] = faces[pair[1].Face];
                faces[pair[1].Face].Adjacency[pair[1].Opposite] = faces[pair[0].Face];
            }
            return faces;
        }

        /// <summary>
        /// The plane is Normal·p + Offset = 0, and Distance is positive on the outward side.
        /// Outside holds the indices of points assigned to this facet. Removed marks facets deleted
        /// in the current step until they are purged from the list.
        /// </summary>
        private sealed class Facet
        {
            public int[] Vertices;
            public double[] Normal;
            public double Offset;
            public readonly IndexBuffer Outside = new IndexBuffer();
            public bool Removed;

            public double Distance(double[] p)
            {
                var d = Offset;
                for (var k = 0; k < p.Length; k++) d += Normal[k] * p[k];
                return d;
            }
        }

        /// <summary>
        /// Returns the hull facets, or null when the points span less than d dimensions.
        /// </summary>
        private static List<Facet> BuildHull(IList<double[]> points, double tolerance)
        {
            // Needs d >= 2 and at least d+1 points; in 3D that means four points.
            var dimension = points.Count == 0 ? 0 : points[0].Length;
            if (dimension < 2 || points.Count < dimension + 1)
                return null;

            var simplex = InitialSimplex(points, dimension, tolerance);
            if (simplex == null)
                return null;

            // The simplex centroid lies strictly inside the simplex and so inside every later
            // hull, which only grows. This is why it can orient every new facet's normal outward.
            var interior = new double[dimension];
            foreach (var i in simplex)
                for (var k = 0; k < dimension; k++) interior[k] += points[i][k] / simplex.Count;

            var facets = new List<Facet>();
            var byRidge = new Dictionary<string, List<Facet>>();
            // Leaves out one simplex vertex per facet, giving d+1 facets of d vertices each.
            for (var omit = 0; omit < simplex.Count; omit++)
                AddFacet(simplex.Where((_, i) => i != omit).ToArray(), points, interior, facets, byRidge);

            var inSimplex = new HashSet<int>(simplex);
            // Points that are not more than tolerance outside any facet are assigned nowhere and
            // never become vertices.
            AssignOutside(Enumerable.Range(0, points.Count).Where(i => !inSimplex.Contains(i)), points, facets, tolerance);

            Facet current;
            while ((current = facets.FirstOrDefault(f => !f.Removed && f.Outside.Count > 0)) != null)
            {
                // Chooses the outside point farthest from the current facet's plane; on a tie, the
                // first listed point wins.
                var eye = current.Outside.OrderByDescending(i => current.Distance(points[i])).First();

                // The faces the eye point sees form a connected region around the current face.
                var visible = new List<Facet> { current };
                current.Removed = true;
                // visible grows while it is walked, which makes this a breadth-first search over
                // ridge neighbours. Marking Removed on discovery adds each facet only once.
                for (var n = 0; n < visible.Count; n++)
                {
                    var facet = visible[n];
                    for (var j = 0; j < facet.Vertices.Length; j++)
                        foreach (var neighbour in byRidge[RidgeKey(facet.Vertices, j)])
                            if (!neighbour.Removed && neighbour.Distance(points[eye]) > tolerance)
                            {
                                neighbour.Removed = true;
                                visible.Add(neighbour);
                            }
                }

                // Ridges of visible faces that border a face still kept make the horizon.
                var horizon = new List<int[]>();
                // A ridge of a visible facet whose list still holds a kept facet lies on the
                // horizon. Each such ridge becomes a new facet together with the eye.
                foreach (var facet in visible)
                    for (var j = 0; j < facet.Vertices.Length; j++)
                        if (byRidge[RidgeKey(facet.Vertices, j)].Any(f => !f.Removed))
                            horizon.Add(facet.Vertices.Where((_, i) => i != j).ToArray());

                // The outside points of removed facets, except the eye, are offered only to the
                // newly created facets. Points that none of those facets sees are dropped.
                var orphans = new List<int>();
                foreach (var facet in visible)
                {
                    orphans.AddRange(facet.Outside.Where(i => i != eye));
                    // Removed facets leave every ridge list, so later lookups and the horizon test
                    // see only live facets.
                    for (var j = 0; j < facet.Vertices.Length; j++)
                        byRidge[RidgeKey(facet.Vertices, j)].Remove(facet);
                }
                facets.RemoveAll(f => f.Removed);

                var created = horizon.Select(ridge => AddFacet(ridge.Concat(new[] { eye }).ToArray(), points, interior, facets, byRidge)).ToList();
                AssignOutside(orphans, points, created, tolerance);
            }
            return facets;
        }

        /// <summary>
        /// Registers the facet under each of its ridges. Because the swap below reorders the array
        /// that was passed in, the facet and the ridge keys share that array.
        /// </summary>
        private static Facet AddFacet(int[] vertices, IList<double[]> points, double[] interior,
            List<Facet> facets, Dictionary<string, List<Facet>> byRidge)
        {
            var facet = new Facet { Vertices = vertices };
            ComputePlane(facet, points);
            // The vertex order decides the normal's sign: swap two vertices when it points inward.
            if (facet.Distance(interior) > 0)
            {
                (vertices[0], vertices[1]) = (vertices[1], vertices[0]);
                // Swapping two vertices flips the sign of the determinant and therefore the
                // normal.
                ComputePlane(facet, points);
            }
            facets.Add(facet);
            for (var j = 0; j < vertices.Length; j++)
            {
                var key = RidgeKey(vertices, j);
                if (!byRidge.TryGetValue(key, out var list)) byRidge[key] = list = new List<Facet>();
                list.Add(facet);
            }
            return facet;
        }

        /// <summary>
        /// Each candidate goes to the one facet it lies farthest outside of, by more than
        /// tolerance. This is the facet whose eye will later consider it.
        /// </summary>
        private static void AssignOutside(IEnumerable<int> candidates, IList<double[]> points, List<Facet> facets, double tolerance)
        {
            foreach (var i in candidates)
            {
                Facet best = null;
                var bestDistance = tolerance;
                foreach (var facet in facets)
                {
                    var distance = facet.Distance(points[i]);
                    if (distance > bestDistance)
                    {
                        bestDistance = distance;
                        best = facet;
                    }
                }
                best?.Outside.Add(i);
            }
        }

        /// <summary>
        /// d+1 points spanning the space: each next point is the one farthest from the span of
        /// those chosen so far (distance from an orthonormal basis of their differences).
        /// </summary>
        private static List<int> InitialSimplex(IList<double[]> points, int dimension, double tolerance)
        {
            // Starts from the point with the smallest first coordinate, taking the earliest such
            // point on a tie.
            var first = 0;
            for (var i = 1; i < points.Count; i++)
                if (points[i][0] < points[first][0]) first = i;
            var chosen = new List<int> { first };
            var basis = new List<double[]>();
            // When no point lies farther than tolerance from the current span, the points are
            // degenerate (for example, all collinear in 3D) and the method returns null.
            while (chosen.Count < dimension + 1)
            {
                var bestIndex = -1;
                var bestDistance = tolerance;
                double[] bestResidual = null;
                for (var i = 0; i < points.Count; i++)
                {
                    // The residual is the offset from the first point with its components along
                    // each basis vector subtracted, which is a Gram-Schmidt step.
                    var residual = new double[dimension];
                    for (var k = 0; k < dimension; k++) residual[k] = points[i][k] - points[first][k];
                    foreach (var b in basis)
                    {
                        var dot = 0.0;
                        for (var k = 0; k < dimension; k++) dot += residual[k] * b[k];
                        for (var k = 0; k < dimension; k++) residual[k] -= dot * b[k];
                    }
                    var length = System.Math.Sqrt(residual.Sum(r => r * r));
                    if (length > bestDistance)
                    {
                        bestDistance = length;
                        bestIndex = i;
                        bestResidual = residual;
                    }
                }
                if (bestIndex < 0)
                    return null;
                chosen.Add(bestIndex);
                // Dividing by the residual's length keeps the basis orthonormal for the
                // projections in later rounds.
                basis.Add(bestResidual.Select(r => r / bestDistance).ToArray());
            }
            return chosen;
        }

        /// <summary>
        /// Unit normal from the generalized cross product of the edge vectors v[i] - v[0]
        /// (in 3D: (v1 - v0) x (v2 - v0)), and the plane offset.
        /// </summary>
        private static void ComputePlane(Facet facet, IList<double[]> points)
        {
            // A facet has d vertices in d dimensions, which gives d-1 edge vectors.
            var dimension = facet.Vertices.Length;
            var origin = points[facet.Vertices[0]];
            var edges = new double[dimension - 1][];
            for (var r = 1; r < dimension; r++)
                edges[r - 1] = points[facet.Vertices[r]].Select((x, k) => x - origin[k]).ToArray();

            var normal = new double[dimension];
            for (var k = 0; k < dimension; k++)
            {
                var minor = new double[dimension - 1, dimension - 1];
                for (var r = 0; r < dimension - 1; r++)
                    for (int c = 0, cc = 0; c < dimension; c++)
                        if (c != k) minor[r, cc++] = edges[r][c];
                // This expands a determinant whose last row holds unit vectors, using the minor
                // without column k and the sign (-1)^(d-1+k). In 3D, k=0 gives +(e1y·e2z −
                // e1z·e2y), the x-component of the cross product.
                normal[k] = ((dimension - 1 + k) % 2 == 0 ? 1 : -1) * Determinant(minor, dimension - 1);
            }
            var length = System.Math.Sqrt(normal.Sum(x => x * x));
            // A zero normal is left unscaled, so its offset is also zero and Distance reads 0 for
            // every point.
            if (length > 0)
                for (var k = 0; k < dimension; k++) normal[k] /= length;
            facet.Normal = normal;
            // The offset sets Distance(origin) to zero. Because the normal has unit length,
            // Distance is the signed distance from the plane.
            facet.Offset = -normal.Select((x, k) => x * origin[k]).Sum();
        }

        /// <summary>
        /// Gaussian elimination with partial pivoting on a copy of the matrix. Each row swap flips
        /// the sign, det is the product of the pivots, and an exactly zero pivot column returns 0.
        /// </summary>
        private static double Determinant(double[,] m, int n)
        {
            var a = (double[,])m.Clone();
            var det = 1.0;
            for (var col = 0; col < n; col++)
            {
                var pivot = col;
                for (var r = col + 1; r < n; r++)
                    if (System.Math.Abs(a[r, col]) > System.Math.Abs(a[pivot, col])) pivot = r;
                if (a[pivot, col] == 0.0) return 0.0;
                if (pivot != col)
                {
                    for (var c = 0; c < n; c++) (a[col, c], a[pivot, c]) = (a[pivot, c], a[col, c]);
                    det = -det;
                }
                det *= a[col, col];
                for (var r = col + 1; r < n; r++)
                {
                    var factor = a[r, col] / a[col, col];
                    for (var c = col; c < n; c++) a[r, c] -= factor * a[col, c];
                }
            }
            return det;
        }

        /// <summary>
        /// Joins the sorted indices with commas, so facets sharing the same d-1 vertices in any
        /// order get the same key. For example, vertices {7,2,5} with index 0 omitted give "2,5".
        /// </summary>
        private static string RidgeKey(int[] vertices, int omitted) =>
            string.Join(",", vertices.Where((_, i) => i != omitted).OrderBy(v => v));
    }
}
