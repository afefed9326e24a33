/*
 * Builds bounding volumes for meshes and point sets: an oriented box from principal axes, a
 * tighter box from face- and edge-aligned frames, a centroid-based sphere, and a split into convex
 * pieces. The box builders measure every point in a chosen frame, via BuildFromCovarianceMatrix or
 * ComputeBox. MinimumBoundingBox keeps the candidate with the smallest volume. BoundingBox
 * defaults its volume to double.MaxValue, so any computed candidate replaces it.
 */
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math.ConvexHull;
using LanreFen.BlueFire.Core.Math.ConvexPartitioning;

namespace LanreFen.BlueFire.Core.Math.Bounding
{
    public static class Bounding
    {
        /// <summary>
        /// Null gives an empty list. If the whole mesh or any partition fails to form a convex hull
        /// (tolerance 1e-10), the result is a list holding only the original mesh, and hulls
        /// already built are discarded.
        /// </summary>
        public static List<IMesh> PartitionIntoConvexHulls(IMesh mesh)
        {
            if (mesh == null)
                return new List<IMesh>();

            if (!ConvexHull.ConvexHull.Create(mesh.Points, out var convexHull, 1e-10))
            {
                return new List<IMesh> {mesh};
            }

            var convexPartitioning = new PlaneVolumetricApproximateConvexPartitioning(mesh, convexHull.Points.ToList(),
                    convexHull.ComputeVolume());
            
            var partitions = convexPartitioning.PartitionMesh();
            var result = new List<IMesh>();
            foreach (var convexMesh in partitions)
            {
                if (ConvexHull.ConvexHull.Create(convexMesh.Points, out var convexPart, 1e-10))
                {
                    result.Add(convexPart.ToMesh());
                }
                else
                {
                    return new List<IMesh> {mesh};
                }
            }

            return result;
        }
        public static BoundingBox ApproximateBoundingBox(IMesh convexMesh)
        {
            return BuildFromPoints(convexMesh.Points.ToArray());
        }

        private static BoundingBox BuildFromPoints(Point[] points)
        {
            Vector mean = new Vector();
            Matrix cov = new Matrix(3, 3);

            for (int i = 0; i < points.Length; i++)
            {
                // Dividing each point by the count as it is added yields the centroid.
                mean = mean + points[i].ToVector() / points.Length;
            }

            double covXX = 0;
            double covXY = 0;
            double covXZ = 0;
            double covYY = 0;
            double covYZ = 0;
            double covZZ = 0;

            for (int i = 0; i < points.Length; i++)
            {
                var point = points[i];
                
                // Summing x·y − mx·my over n points equals Σ(x−mx)(y−my), so the matrix is n times
                // the covariance; the scale does not change the eigenvectors used as box axes.
                covXX += point.X * point.X - mean.X * mean.X;
                covXY += point.X * point.Y - mean.X * mean.Y;
                covXZ += point.X * point.Z - mean.X * mean.Z;
                covYY += point.Y * point.Y - mean.Y * mean.Y;
                covYZ += point.Y * point.Z - mean.Y * mean.Z;
                covZZ += point.Z * point.Z - mean.Z * mean.Z;
            }

            cov[0, 0] = covXX;
            cov[0, 1] = covXY;
            cov[0, 2] = covXZ;
            cov[1, 0] = covXY;
            cov[1, 1] = covYY;
            cov[1, 2] = covYZ;
            cov[2, 0] = covXZ;
            cov[2, 1] = covYZ;
            cov[2, 2] = covZZ;

           return BuildFromCovarianceMatrix(cov, points);
        }

        private static BoundingBox BuildFromCovarianceMatrix(Matrix cov, Point[] points)
        {
            var operations = MathFactory.GetMatrixOperations(cov);
            operations.GetEigenDecomposition(out GenericVector values, out Matrix vectors);

            // Columns of the eigenvector matrix become the box's three axes.
            NormalVector xMax = new NormalVector(vectors[0, 0], vectors[1, 0], vectors[2, 0]);
            NormalVector yMax = new NormalVector(vectors[0, 1], vectors[1, 1], vectors[2, 1]);
            NormalVector zMax = new NormalVector(vectors[0, 2], vectors[1, 2], vectors[2, 2]);

            Vector min = new Vector(double.MaxValue, double.MaxValue, double.MaxValue);
            Vector max = new Vector(double.MinValue, double.MinValue, double.MinValue);

            Transform system = Transform.CreateFromOriginXAxisYAxisZAxis(Point.Zero, xMax, yMax, zMax);
            Transform systemInverse = system.Inverse();

            for (int j = 0; j < points.Length; j++)
            {
                // The inverse frame maps each point into box-local coordinates, where an
                // axis-aligned min/max gives the extent.
                var point = systemInverse * points[j];
                
                min.ReplaceElementwiseMin(point);
                max.ReplaceElementwiseMax(point);
            }
            
            // The local midpoint is mapped back to world space and passed to SetPosition; widths
            // are full side lengths, not half widths.
            Vector center = (max + min) * 0.5;

            system.SetPosition(system * center.ToPoint());
            Vector widths = max - min;
            
            return new BoundingBox()
            {
                Center = system,
                Extends = widths,
                Volume = widths.X * widths.Y * widths.Z
            };
        }

        public static BoundingBox MinimumBoundingBox(IMesh convexMesh)
        {
            var boundingBox = new BoundingBox();
            var edges = new List<MeshEdge>();

            // Phase one: each triangle (three consecutive face indices) gives a frame with z along
            // its normal and x along its first edge. Rotating calipers finds the smallest
            // rectangle of the points in that plane. Its EdgeA, mapped back to world space,
            // becomes the x axis of the candidate box.
            Parallel.ForEach(Partitioner.Create(0, convexMesh.FaceIndices.Count / 3), range =>
            {
                for (var i = range.Item1; i < range.Item2; i++)
                {
                    int j = i * 3;
                    
                    MeshEdge e1 = new MeshEdge(convexMesh.FaceIndices[j], convexMesh.FaceIndices[j + 1], convexMesh);
                    MeshEdge e2 = new MeshEdge(convexMesh.FaceIndices[j + 1], convexMesh.FaceIndices[j + 2], convexMesh);
                    MeshEdge e3 = new MeshEdge(convexMesh.FaceIndices[j + 2], convexMesh.FaceIndices[j], convexMesh);

                    // convexMesh serves as the lock for both the shared edge list and the running
                    // best box across parallel ranges.
                    lock (convexMesh)
                    {
                        edges.Add(e1);
                        edges.Add(e2);
                        edges.Add(e3);
                    }

                    NormalVector xMax;

                    xMax = e1.Vector.CrossP(e2.Vector).ToNormal();
                    var system1 = Transform.CreateFromOriginZAxisXAxis(e1.StartPoint, xMax, e1.Vector.ToNormal());

                    var rectangle2D = new RotatingCalipers(system1, convexMesh.Points).ComputeBoundingRectangle();

                    var v = system1 * new Vector(rectangle2D.EdgeA.X, rectangle2D.EdgeA.Y, 0).ToNormal();

                    var system2 = Transform.CreateFromOriginZAxisXAxis(e1.StartPoint, xMax, v);
                    var boxForEdge1 = ComputeBox(system2, convexMesh);

                    lock (convexMesh)
                    {
                        if (boxForEdge1.Volume < boundingBox.Volume)
                            boundingBox = boxForEdge1;
                    }
                }
            });

            // MeshEdge equality ignores direction, so an edge shared by two triangles is kept
            // once.
            edges = edges.Distinct().ToList();

            // Phase two tries edge-built frames: for i < j < k, edge j must be perpendicular to
            // edge i and edge k to edge j, within 1e-6. The frame uses j and k as x and y at the
            // origin. The triple loop is O(E³) at worst.
            Parallel.ForEach(Partitioner.Create(0, edges.Count), range =>
            {
                for (var i = range.Item1; i < range.Item2; i++)
                {
                    var vector1 = edges[i].Vector;
                    for (var j = i + 1; j < edges.Count; j++)
                    {
                        var vector2 = edges[j].Vector;
                        if (vector1.IsPerpendicularTo(vector2, 1e-6))
                        {
                            for (var k = j + 1; k < edges.Count; k++)
                            {
                                var vector3 = edges[k].Vector;
                                if (vector3.IsPerpendicularTo(vector2, 1e-6))
                                {
                                    var system = Transform.CreateFromOriginXAxisYAxis(Point.Zero, vector2.ToNormal(), vector3.ToNormal());
                                    var boundingBoxForEdges = ComputeBox(system, convexMesh);
                                    lock (convexMesh)
                                    {
                                        if (boundingBoxForEdges.Volume < boundingBox.Volume)
                                        {
                                            boundingBox = boundingBoxForEdges;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            });

            return boundingBox;
        }


        private class EdgePerpendicularity
        {
            public EdgePerpendicularity(MeshEdge edge)
            {
                Edge = edge;
            }

            public MeshEdge Edge { get; }
            public HashSet<EdgePerpendicularity> PerpendicularEdges { get; } = new HashSet<EdgePerpendicularity>();
        }


        private static BoundingBox ComputeBox(Transform system, IMesh mesh)
        {
            Vector min = new Vector(double.MaxValue, double.MaxValue, double.MaxValue);
            Vector max = new Vector(double.MinValue, double.MinValue, double.MinValue);

            var systemInverse = system.Inverse();
            // Points are mapped into the frame's local coordinates and bounded per axis.
            for (int i = 0; i < mesh.Points.Count; i++)
            {
                var point = systemInverse * mesh.Points[i];
                if (point.X > max.X)
                    max.X = point.X;
                if (point.Y > max.Y)
                    max.Y = point.Y;
                if (point.Z > max.Z)
                    max.Z = point.Z;
                if (point.X < min.X)
                    min.X = point.X;
                if (point.Y < min.Y)
                    min.Y = point.Y;
                if (point.Z < min.Z)
                    min.Z = point.Z;
            }

            // The local box midpoint is mapped back to world space and becomes the position of the
            // returned frame.
            Point center = system * new Point(min.X + (max.X - min.X) * 0.5, min.Y + (max.Y - min.Y) * 0.5,
                min.Z + (max.Z - min.Z) * 0.5);
            Transform outPlane = system.SetPosition(center);

            Vector widths = new Vector(BfMath.Abs(max.X - min.X), BfMath.Abs(max.Y - min.Y), BfMath.Abs(max.Z - min.Z));

            return new BoundingBox {Center = outPlane, Extends = widths, Volume = widths.X * widths.Y * widths.Z};
        }


        /// <summary>
        /// Centers the sphere at the centroid and takes the largest distance to any point as
        /// radius, so every point is enclosed but the sphere need not be minimal. Example: (0,0,0),
        /// (0,0,0), (2,0,0) give center (2/3,0,0) and radius 4/3.
        /// </summary>
        public static BoundingSphere ApproximateBoundingSphere(List<Point> points)
        {
            Point center = Point.Zero;
            foreach (Point item in points)
            {
                center = center + item.ToVector();
            }

            center = center / points.Count;

            double maxSquaredDistance = double.MinValue;
            foreach (Point other in points)
            {
                double squaredDistance = (other - center).LengthSquare;
                if (squaredDistance > maxSquaredDistance)
                    maxSquaredDistance = squaredDistance;
            }

            return new BoundingSphere(center, BfMath.Sqrt(maxSquaredDistance));
        }
    }

    [System.Serializable]
    public class BoundingBox
    {
        /// <summary>
        /// Frame whose axes are the box axes and whose position the builders set from the box
        /// center.
        /// </summary>
        public Transform Center { get; set; } = Transform.Identity;
        /// <summary>
        /// Full side lengths along the three frame axes.
        /// </summary>
        public Vector Extends { get; set; } = Vector.Zero;
        /// <summary>
        /// The MaxValue default lets the first computed box win any smaller-volume comparison.
        /// </summary>
        public double Volume { get; set; } = double.MaxValue;
    }
}
