/*
 * Static helpers for triangle meshes stored as a point list plus a flat list of index triples:
 * building a reduced, inflated convex hull, converting between plain triples and a count-prefixed
 * face list, reading triangles by number, finding a face normal at a point, and compacting a mesh
 * to the points its faces use.
 */
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using LanreFen.BlueFire.Core.Extensions;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math.ConvexHull;
using LanreFen.BlueFire.Core.Math.Meshing.Inflation;

namespace LanreFen.BlueFire.Core.Math.Meshing
{
    public static class MeshUtils
    {
        public static IMesh ComputeReducedConvex(IMesh mesh, int maxTriangles = 250)
        {
            var planeThreshold = 10;
            var convexMesh = mesh;
            // Re-hulls the original mesh with a larger planeThreshold each time until the triangle
            // count is at most maxTriangles. The hull is always tried at least once; where it fails
            // (a mesh smaller than the threshold), the last mesh is kept.
            do
            {
                if (!ConvexHull.ConvexHull.Create(mesh.Points, out ConvexHull<Point, DefaultConvexFace<Point>> hull, planeThreshold))
                    break;
                convexMesh = hull.ToMesh();
                planeThreshold += 5;
            } while (convexMesh.FaceIndices.Count / 3 > maxTriangles);

            // Each point of the result is moved along its faces' normals by 4% of the distance
            // from the hull's centroid to its nearest point.
            return new InflationMesh(convexMesh).Inflate(0.04);
        }

        /// <summary>
        /// Writes each triangle as a count of 3 followed by its three indices; for example
        /// [0,1,2,3,4,5] becomes [3,0,1,2,3,3,4,5], and a trailing group of fewer than three
        /// indices is dropped by the loop bound.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static List<int> ConvertToHoopsNrkStandard(List<int> triangles)
        {
            List<int> result = new List<int>();

            for (int i = 0; i < triangles.Count - 2; i += 3)
            {
                result.AddRange(new List<int> { 3, triangles[i], triangles[i + 1], triangles[i + 2] });
            }

            return result;
        }

        /// <summary>
        /// Reads faces each prefixed by its vertex count, mapping every index through the optional
        /// function (identity when null); a triangle is copied and a quad a,b,c,d is split along
        /// the diagonal a-c into (a,b,c) and (a,c,d), so [4,0,1,2,3] becomes [0,1,2,0,2,3].
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static List<int> ConvertFromHoopsNrkStandard(IList<int> trianglesQuads, System.Func<int,int> indexConversionFunc = null)
        {
            if(indexConversionFunc == null)
            {
                indexConversionFunc = (index) => index;
            }

            List<int> result = new List<int>();
            for (int i = 0; i < trianglesQuads.Count; i++)
            {
                // The index i is advanced inside each case past the face's entries; an entry other
                // than 3 or 4 matches no case and only that single entry is passed over.
                switch (trianglesQuads[i])
                {
                    case 3:
                        {
                            result.Add(indexConversionFunc(trianglesQuads[++i]));
                            result.Add(indexConversionFunc(trianglesQuads[++i]));
                            result.Add(indexConversionFunc(trianglesQuads[++i]));
                        }
                        break;
                    case 4:
                        {
                            var idx1 = trianglesQuads[++i];
                            result.Add(indexConversionFunc(idx1));
                            result.Add(indexConversionFunc(trianglesQuads[++i]));
                            var idx3 = trianglesQuads[++i];
                            result.Add(indexConversionFunc(idx3));

                            result.Add(indexConversionFunc(idx1));
                            result.Add(indexConversionFunc(idx3));
                            result.Add(indexConversionFunc(trianglesQuads[++i]));         
                        }
                        break;
                }
            }

            return result;
        }

        /// <summary>
        /// The normal is not normalised: its length is twice the triangle's area and its side
        /// follows the winding face0, face1, face2.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static Vector ComputeFaceNormal(Point face0, Point face1, Point face2) => (face1 - face0).CrossP(face2 - face0);

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static void GetPointsOnTriangle(int triangleIdx, List<int> faceIndices, List<Point> points, out Point pa, out Point pb, out Point pc)
        {
            int ia, ib, ic;
            GetPointsByTriangleIdx(triangleIdx, faceIndices, out ia, out ib, out ic);
            pa = points[ia];
            pb = points[ib];
            pc = points[ic];
        }

        /// <summary>
        /// Triangle k occupies entries 3k to 3k+2, so triangle 2 reads entries 6, 7 and 8.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static void GetPointsByTriangleIdx(int triangleIdx, List<int> faceIndices, out int pa, out int pb, out int pc)
        {
            int start = 3 * triangleIdx;
            pa = faceIndices[start];
            pb = faceIndices[start + 1];
            pc = faceIndices[start + 2];
        }

        /// <summary>
        /// Returns the unnormalised normal of the first triangle, in index order, that uses the
        /// point, not an average over all its faces, and null when no triangle uses it.
        /// </summary>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public static Vector FindNormalVectorToPointOnMesh(int pointIdx, List<Point> points, List<int> faceIndices)
        {
            for (int i = 0; i < faceIndices.Count; i += 3)
            {
                if (pointIdx == faceIndices[i] || pointIdx == faceIndices[i + 1] || pointIdx == faceIndices[i + 2])
                {
                    return ComputeFaceNormal(points[faceIndices[i]], points[faceIndices[i + 1]], points[faceIndices[i + 2]]);
                }
            }

            return null;
        }

        /// <summary>
        /// Rewrites the face indices in place and replaces the point list so it holds only the
        /// points the faces use, in order of first use; for example faces [5,2,5] become [0,1,0]
        /// with points [p5, p2].
        /// </summary>
        public static void RemoveUnusedPoints(IMesh mesh)
        {
            var faceIndices = mesh.FaceIndices;
            var points = mesh.Points;

            var newPoints = new List<Point>();
            var dict = new Dictionary<int,int>();

            for (var i = 0; i < faceIndices.Count; i++)
            {
                var idx = faceIndices[i];
                if (!dict.ContainsKey(idx))
                {
                    // The new index is the count before adding, so indices run 0, 1, 2 and so on
                    // with no gaps.
                    dict.Add(idx,newPoints.Count);
                    newPoints.Add(points[idx]);
                }
                faceIndices[i] = dict[idx];
            }

            mesh.Points = newPoints;
        }
    }
}
