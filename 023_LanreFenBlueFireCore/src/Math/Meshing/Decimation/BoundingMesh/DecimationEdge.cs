/*
 * Candidate edge for bounding-mesh decimation, ordered by Cost. The full constructor rejects an
 * edge unless its endpoints differ, exactly two triangles share it and neither endpoint lies on a
 * border. It then solves a quadratic program for a contraction point that minimises the summed
 * squared distance to both endpoints while staying on the non-negative side of every adjacent
 * triangle plane. The short constructor builds an incomplete edge carrying only vertices and a
 * cost, used as a lookup key or as a placeholder until recomputation.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Math.Primitives;
using Plane = LanreFen.BlueFire.Core.Math.Primitives.Plane;

namespace LanreFen.BlueFire.Core.Math.Meshing.Decimation.BoundingMesh
{
  internal class DecimationEdge : IComparable
  {
    public readonly int Vertex1;
    public readonly int Vertex2;
    /// <summary>
    /// Indices of the two triangles sharing this edge, set only when there are exactly two.
    /// </summary>
    public int EdgeTriangle1;
    public int EdgeTriangle2;
    public readonly Matrix EdgeCostMatrix;
    public readonly Point ContractionPoint;
    public readonly double Cost;

    public readonly bool Incomplete;
    public bool IsValid { get; private set; }

    /// <summary>
    /// Equal vertices return early, leaving IsValid and Incomplete false and both vertices 0.
    /// </summary>
    public DecimationEdge(int vertex1, int vertex2, double cost)
    {
      if (vertex1 == vertex2) return;
      IsValid = true;

      Incomplete = true;

      Vertex1 = vertex1;
      Vertex2 = vertex2;
      Cost = cost;
    }

    public DecimationEdge(int vertex1, int vertex2, Dictionary<int, List<int>> dictionaryTrianglesPerPoint,
                          List<int> faceIndices, List<Point> points)
    {
      if (vertex1 == vertex2) return;

      Vertex1 = vertex1;
      Vertex2 = vertex2;

      IsValid = true;
      Incomplete = false;

      // Both endpoints must already have an entry in the map, or the indexer throws.
      var firstVertexTriangles = dictionaryTrianglesPerPoint[Vertex1];
      var secondVertexTriangles = dictionaryTrianglesPerPoint[Vertex2];

      EdgeCostMatrix = GetEdgeCostMatrix(points);
      SetEdgeTriangles(firstVertexTriangles, secondVertexTriangles);

      if (!IsValid) return;
      // Each check runs only while the edge is still valid, so the solver is reached only for
      // interior manifold edges.
      FilterOutBorderEdges(firstVertexTriangles, secondVertexTriangles, faceIndices);

      if (!IsValid) return;
      GetMinimumCostConstrainedPoint(firstVertexTriangles, secondVertexTriangles,
                                     faceIndices, points, out ContractionPoint, out Cost);
    }

    private void UpdateValidity(bool isValid) => IsValid &= isValid;

    private void FilterOutBorderEdges(List<int> trianglesVertex1, List<int> trianglesVertex2, List<int> faceIndices)
    {
      FilterOutBorderEdges(Vertex1, trianglesVertex1, faceIndices);
      if (!IsValid) return;
      FilterOutBorderEdges(Vertex2, trianglesVertex2, faceIndices);
    }

    /// <summary>
    /// Toggles each edge from vertex to a fan neighbor; around a closed fan every such edge is met
    /// twice and cancels. Example: fan (v,a,b),(v,b,c),(v,c,a) adds (v,a) and (v,b); then (v,b)
    /// cancels and (v,c) is added; then (v,c) and (v,a) cancel, leaving the set empty.
    /// </summary>
    private void FilterOutBorderEdges(int vertex, List<int> trianglesVertex, List<int> faceIndices)
    {
      var allEdges = new HashSet<(int, int)>();

      void AddAndRemoveFromSet((int, int) edge)
      {
        if (allEdges.Contains(edge))
        {
          allEdges.Remove(edge);
        }
        else
        {
          allEdges.Add(edge);
        }
      }

      foreach (var triangle in trianglesVertex)
      {
        // Assumption: all triangles adjacent to an edge are unique (i.e., the edge isn't in the triangles list twice)
        MeshUtils.GetPointsByTriangleIdx(triangle, faceIndices, out var s1, out var s2, out var s3);
        // Picks the two corners other than vertex; the default (s2, s3) applies when vertex is s1.
        var (otherPoint1, otherPoint2) = (s2, s3);
        switch (s3)
        {
          case var p when p == vertex:
            (otherPoint1, otherPoint2) = (s1, s2);
            break;
          case var p when s2 == vertex:
            (otherPoint1, otherPoint2) = (s1, s3);
            break;
        }

        AddAndRemoveFromSet(
          vertex < otherPoint1 ? (vertex, otherPoint1) : (otherPoint1, vertex));
        AddAndRemoveFromSet(
          vertex < otherPoint2 ? (vertex, otherPoint2) : (otherPoint2, vertex));
      }

      UpdateValidity(allEdges.Count == 0);
    }

    private void SetEdgeTriangles(List<int> trianglesVertex1, List<int> trianglesVertex2)
    {
      var triangles = trianglesVertex1.Intersect(trianglesVertex2).ToList();

      // Any count other than exactly two shared triangles (a border edge, a non-manifold edge or
      // none at all) marks the edge invalid.
      if (triangles.Count != 2)
      {
        UpdateValidity(false);
        return;
      }

      var triangle1 = triangles[0];
      EdgeTriangle1 = triangle1;

      var triangle2 = triangles[1];
      EdgeTriangle2 = triangle2;
    }

    private Matrix GetEdgeCostMatrix(List<Point> points)
    {
      // Summing both vertex matrices makes the cost of a point its squared distance to Vertex1
      // plus its squared distance to Vertex2.
      var edgeCostMatrix = new Matrix(4) + GetVertexCostMatrix(Vertex1, points) + GetVertexCostMatrix(Vertex2, points);
      return edgeCostMatrix;
    }

    /// <summary>
    /// Builds M as the identity with its last column set to (-p, 0). For homogeneous x = (x, y, z,
    /// 1), Mx = (x - p, 0), so x^T M^T M x is the squared distance to p. Example: p = (1,0,0) and x
    /// = (3,0,0,1) give Mx = (2,0,0,0) and cost 4.
    /// </summary>
    private Matrix GetVertexCostMatrix(int vertex, List<Point> points)
    {
      var vertexPoint = points[vertex];
      var matrix = Matrix.CreateIdentity(4);
      matrix[0, 3] = -vertexPoint[0];
      matrix[1, 3] = -vertexPoint[1];
      matrix[2, 3] = -vertexPoint[2];
      matrix[3, 3] = 0;

      return matrix.Transpose() * matrix;
    }

    private void GetMinimumCostConstrainedPoint(List<int> firstVertexTriangles, List<int> secondVertexTriangles,
                                                List<int> faceIndices, List<Point> points,
                                                out Point minimumConstrainedPoint, out double cost)
    {
      // The linear term is zero, so only the quadratic form of EdgeCostMatrix is minimised.
      var targetMinimizationVector = new[] {0.0, 0.0, 0.0, 0.0};

      minimumConstrainedPoint = null;
      cost = double.PositiveInfinity;

      // A NaN entry marks the edge invalid before the solver is called.
      if (double.IsNaN(EdgeCostMatrix[0, 0]))
      {
        UpdateValidity(false);
        return;
      }

      var cOneVector = EdgeCostMatrix;

      // Triangles shared by both vertices contribute their plane twice, which repeats the same
      // constraint.
      var planeInequalityValues = GetAllPlanesForTriangles(firstVertexTriangles, faceIndices, points);
      planeInequalityValues.AddRange(GetAllPlanesForTriangles(secondVertexTriangles, faceIndices, points));
      var planeInequalityMatrix = new Matrix(planeInequalityValues.Count, 4);

      for (var i = 0; i < planeInequalityValues.Count; ++i)
      {
        planeInequalityMatrix.SetRow(i, new GenericVector(planeInequalityValues[i]));
      }

      // Each plane row is bounded to [0, +infinity), keeping the point on the non-negative side of
      // every plane as Plane.ToVector encodes it. The variable bounds leave x, y and z free and
      // fix the fourth coordinate to 1, so each row evaluates a homogeneous plane equation.
      var bVector = Enumerable.Repeat(double.PositiveInfinity, planeInequalityValues.Count).ToArray();
      var lowerBound = Enumerable.Repeat(0.0, planeInequalityValues.Count).ToArray();
      var upperBound = new[] {double.PositiveInfinity, double.PositiveInfinity, double.PositiveInfinity, 1.0};
      var lowerBoundDimension = new[] {double.NegativeInfinity, double.NegativeInfinity, double.NegativeInfinity, 1.0};

      if (MathFactory.GetQuadraticProgramSolver().SolveQuadraticProgram(targetMinimizationVector, cOneVector,
                                                                        planeInequalityMatrix,
                                                                        lowerBound,
                                                                        bVector, lowerBoundDimension, upperBound,
                                                                        out var soln, out cost))
      {
        minimumConstrainedPoint = new Point(soln[0], soln[1], soln[2]);
        return;
      }

      // On solver failure the point stays null and the cost stays +infinity.
      UpdateValidity(false);
    }

    private List<Vector4D> GetAllPlanesForTriangles(List<int> vertexTriangles, List<int> faceIndices,
                                                    List<Point> points)
    {
      var list = new List<Vector4D>();

      foreach (var triangle in vertexTriangles)
      {
        MeshUtils.GetPointsOnTriangle(triangle, faceIndices, points, out var p1, out var p2, out var p3);
        var triangleCoordinates = new Plane(p1, p2, p3);
        var triangleVector = triangleCoordinates.ToVector();
        list.Add(triangleVector);
      }

      return list;
    }

    public override bool Equals(object obj) => obj is DecimationEdge graphEdge && Equals(graphEdge);

    /// <summary>
    /// Equality ignores vertex order, and the product hash matches it, so an incomplete key finds
    /// the full edge with the same endpoints in either order.
    /// </summary>
    protected bool Equals(DecimationEdge decimationEdge)
      => Equals(Vertex1, decimationEdge.Vertex1) && Equals(Vertex2, decimationEdge.Vertex2) ||
         Equals(Vertex1, decimationEdge.Vertex2) && Equals(Vertex2, decimationEdge.Vertex1);

    public override int GetHashCode() => Vertex1.GetHashCode() * 397 * Vertex2.GetHashCode();

    public int CompareTo(object obj)
    {
      if (!(obj is DecimationEdge otherEdge))
        throw new ArgumentException("Cannot compare graph edges");
      // Incomplete edges compare by their copied cost, so they keep their queue position until
      // recomputed.
      return Cost.CompareTo(otherEdge.Cost);
    }

    public override string ToString()
      => $"Decimation edge, " +
         $"cost {Cost} " +
         $"vertices {Vertex1} {Vertex2}, " +
         $"edge triangles {EdgeTriangle1} {EdgeTriangle2}, " +
         $"contraction point {ContractionPoint}, " +
         $"cost matrix {EdgeCostMatrix}";
  }
}
