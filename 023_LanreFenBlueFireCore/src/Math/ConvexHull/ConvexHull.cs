using System;
using System.Collections.Generic;
using System.Linq;

using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math.Meshing;

namespace LanreFen.BlueFire.Core.Math.ConvexHull
{
    public static class ConvexHull
    {
        /// <summary>
        /// Computes the convex hull of the specified data.
        /// </summary>
        /// <typeparam name="TVertex">The type of the vertices used to compute the convex hull.</typeparam>
        /// <typeparam name="TFace">The type of the faces created for the convex hull.</typeparam>
        /// <param name="data">The list of vertices used to compute the convex hull.</param>
        /// <param name="convexHull">The computed convex hull.</param>
        /// <param name="planeDistanceTolerance">The distance tolerance for vertices to lie in the same plane.</param>
        /// <returns>True if the convex hull was computed, false otherwise.</returns>
        public static bool Create<TVertex, TFace>(IList<TVertex> data, out ConvexHull<TVertex, TFace> convexHull, double planeDistanceTolerance = 1e-10)
            where TVertex : IConvexVertex
            where TFace : ConvexFace<TVertex, TFace>, new()
        {
            return ConvexHull<TVertex, TFace>.Create(data, planeDistanceTolerance, out convexHull);
        }

        /// <summary>
        /// Computes the convex hull of the specified data.
        /// </summary>
        /// <typeparam name="TVertex">The type of the vertices used to compute the convex hull.</typeparam>
        /// <param name="data">The list of vertices used to compute the convex hull.</param>
        /// <param name="convexHull">The computed convex hull.</param>
        /// <param name="planeDistanceTolerance">The distance tolerance for vertices to lie in the same plane.</param>
        /// <returns>True if the convex hull was computed, false otherwise.</returns>
        public static bool Create<TVertex>(IList<TVertex> data,
            out ConvexHull<TVertex, DefaultConvexFace<TVertex>> convexHull, double planeDistanceTolerance = 1e-10)
            where TVertex : IConvexVertex
        {
            return ConvexHull<TVertex, DefaultConvexFace<TVertex>>.Create(data, planeDistanceTolerance, out convexHull);
        }

        /// <summary>
        /// Computes the convex hull of the specified data.
        /// </summary>
        /// <param name="data">The array of vertices (double[3]) used to compute the convex hull.</param>
        /// <param name="convexHull">The computed convex hull.</param>
        /// <param name="planeDistanceTolerance">The distance tolerance for vertices to lie in the same plane.</param>
        /// <returns>True if the convex hull was computed, false otherwise.</returns>
        public static bool Create(IList<double[]> data, out ConvexHull<DefaultConvexVertex, DefaultConvexFace<DefaultConvexVertex>> convexHull, double planeDistanceTolerance = 1e-10)
        {
            // Each array becomes a vertex Position. ComputeVolume and ToMesh read indices 0 to 2,
            // so each array needs at least three entries.
            return ConvexHull<DefaultConvexVertex, DefaultConvexFace<DefaultConvexVertex>>.Create(data.Select(p => new DefaultConvexVertex() { Position = p }).ToList(), planeDistanceTolerance, out convexHull);
        }
    }

    /// <summary>
    /// Represents a convex hull.
    /// </summary>
    /// <typeparam name="TVertex">The type of the vertex.</typeparam>
    /// <typeparam name="TFace">The type of the face.</typeparam>
    public class ConvexHull<TVertex, TFace>
        where TVertex : IConvexVertex
        where TFace : ConvexFace<TVertex, TFace>, new()
    {
        internal ConvexHull()
        {
        }

        /// <summary>
        /// Gets the point belonging to the convex hull.
        /// </summary>
        public IEnumerable<TVertex> Points { get; internal set; }

        /// <summary>
        /// Gets the faces of the convex hull.
        /// </summary>
        public IEnumerable<TFace> Faces { get; internal set; }

        /// <summary>
        /// Computes the convex hull of the specified data.
        /// </summary>
        /// <param name="data">The list of vertices used to compute the convex hull.</param>
        /// <param name="planeDistanceTolerance">The distance tolerance for vertices to lie in the same plane.</param>
        /// <param name="convexHull">The computed convex hull.</param>
        /// <returns>True if the convex hull was computed, false otherwise.</returns>
        public static bool Create(IList<TVertex> data,
            double planeDistanceTolerance, out ConvexHull<TVertex, TFace> convexHull)
        {
            // Null input is rejected here; the bool result comes from the algorithm.
            if (data == null)
                throw new ArgumentNullException("The supplied data is null.");

            return ConvexHullAlgorithm.GetConvexHull(data, planeDistanceTolerance, out convexHull);
        }

        
        /// <summary>
        /// Volume from the divergence theorem: each triangular face adds its area times the signed
        /// distance of its plane from the origin, and the sum is divided by 3. This needs unit
        /// normals and the same winding on every face. Example: for the tetrahedron
        /// (0,0,0),(1,0,0),(0,1,0),(0,0,1), the three faces through the origin add 0. The slanted
        /// face adds (√3/2)·(1/√3) = 0.5, so the volume is 0.5/3 = 1/6.
        /// </summary>
        public double ComputeVolume()
        {
            // metode anvendt: summering af volumener med signerede face trekanter fra mesh, til udregning af volumen sammenlagt
            var trianleVolume = 0.0D;
         
                
            // Only the first three vertices are read, so faces must be triangles.
            foreach (var face in Faces)
            {
                var p0 = face.Vertices[0];
                var p0_point = new Point(p0.Position[0], p0.Position[1], p0.Position[2]);
                var p1 = face.Vertices[1];
                var p1_point = new Point(p1.Position[0], p1.Position[1], p1.Position[2]);
                var p2 = face.Vertices[2];
                var p2_point2 = new Point(p2.Position[0], p2.Position[1], p2.Position[2]);

                var faceTriangleArea = ComputeTriangleArea(p0_point, p1_point, p2_point2);
                var faceNormal = MeshUtils.ComputeFaceNormal(p0_point, p1_point, p2_point2).ToNormal();
                // p0 · n is the same for any point on the face, so it does not matter which corner
                // is used.
                trianleVolume += faceTriangleArea * (p0_point * faceNormal);

            }
            
            // Abs makes the result the same whether all normals point inward or outward.
            return BfMath.Abs(trianleVolume / 3.0D);

            // Heron's formula: the area comes from the three side lengths alone.
            double ComputeTriangleArea(Point trianglePoint0, Point trianglePoint1, Point trianglePoint2)
            {
                var a_sideLength = trianglePoint0.DistanceToPoint(trianglePoint1);
                var c_sideLength = trianglePoint0.DistanceToPoint(trianglePoint2);
                var b_sideLength = trianglePoint1.DistanceToPoint(trianglePoint2);

                var halfPerimeter = (a_sideLength + c_sideLength + b_sideLength) / 2.0D; // semi-perimeter
                
                return BfMath.Sqrt(halfPerimeter * (halfPerimeter - a_sideLength)
                                             * (halfPerimeter - c_sideLength) * (halfPerimeter - b_sideLength));
            }

        }

        /// <summary>
        /// Indices refer to positions in Points, so every face corner must be an element of Points.
        /// IndexOf yields -1 for a missing corner and the first match for equal entries. The linear
        /// search makes this O(faces × points).
        /// </summary>
        public Mesh ToMesh()
        {
            var points = Points.ToList();
            var faceIndices = new List<int>();

            foreach (var face in Faces)
            {
                // Corner order follows the face's vertex order, which keeps its winding.
                faceIndices.Add(points.IndexOf(face.Vertices[0]));
                faceIndices.Add(points.IndexOf(face.Vertices[1]));
                faceIndices.Add(points.IndexOf(face.Vertices[2]));
            }

            var mesh = new Mesh
            {
                FaceIndices = faceIndices,
                Points = points.Select(pt => new Point(pt.Position[0], pt.Position[1], pt.Position[2])).ToList()
            };

            return mesh;
        }
    }
}
