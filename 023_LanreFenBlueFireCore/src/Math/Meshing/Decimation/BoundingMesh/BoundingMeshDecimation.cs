/*
 * Simplifies a triangle mesh by repeatedly contracting the cheapest interior edge into a point
 * chosen by DecimationEdge. Initialize copies the mesh into an index list and a point list, and
 * builds a point-to-triangle map and a priority set of valid edges. DecimateMesh pops edges and
 * hands them to CollapseEdge, which appends the new point, marks the edge's two triangles for
 * removal and rekeys nearby edges. ToMesh deletes the marked triangles and unused points, so the
 * three calls run in that order.
 */
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math.Collections;

namespace LanreFen.BlueFire.Core.Math.Meshing.Decimation.BoundingMesh
{
  public sealed class BoundingMeshDecimation : MeshDecimationAlgorithm
  {
    private readonly IPrioritySet<DecimationEdge> _edgePrioritySet;
    /// <summary>
    /// Maps a point index to the triangles that use it; collapsed triangles are taken out of these
    /// lists in CollapseEdge.
    /// </summary>
    private readonly Dictionary<int, List<int>> _dictionaryTrianglesPerPoint;
    /// <summary>
    /// Triangles marked for deletion stay in _faceIndices until ToMesh, so triangle indices remain
    /// stable throughout decimation.
    /// </summary>
    private readonly List<int> _trianglesToRemove;

    private List<int> _faceIndices;
    private List<Point> _points;

    public BoundingMeshDecimation()
    {
      _edgePrioritySet = new QuickPrioritySet<DecimationEdge>();
      _dictionaryTrianglesPerPoint = new Dictionary<int, List<int>>();
      _trianglesToRemove = new List<int>();
    }
    #region Internal Operations

    [MethodImpl(MethodImplOptions.AggressiveInlining)]
    private void AddTriangleToPoint(int point, int triangle)
    {
      if (!_dictionaryTrianglesPerPoint.ContainsKey(point))
      {
        _dictionaryTrianglesPerPoint[point] = new List<int>();
      }

      _dictionaryTrianglesPerPoint[point].Add(triangle);
    }

    [MethodImpl(MethodImplOptions.AggressiveInlining)]
    private void RemoveTriangleToPoint(int point, int triangle)
    {
      // Throws if the point has no entry; removing a triangle that the list lacks does nothing.
      _dictionaryTrianglesPerPoint[point].Remove(triangle);
    }
    
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
    private void CollapseEdge(DecimationEdge edge)
    {
      // The contraction point gets a fresh index at the end; the old vertices remain in _points
      // until ToMesh drops unused points.
      _points.Add(edge.ContractionPoint);
      var newVertex = _points.Count - 1;

      var oldVertex1 = edge.Vertex1;
      var oldVertex2 = edge.Vertex2;

      var edgeTriangle1 = edge.EdgeTriangle1;
      var edgeTriangle2 = edge.EdgeTriangle2;

      _trianglesToRemove.Add(edgeTriangle1);
      _trianglesToRemove.Add(edgeTriangle2);

      var allTrianglesModified = new HashSet<int>();

      _dictionaryTrianglesPerPoint[oldVertex1].ForEach(i => { allTrianglesModified.Add(i); });
      _dictionaryTrianglesPerPoint[oldVertex2].ForEach(i => { allTrianglesModified.Add(i); });
      var allAdjacentEdges = new HashSet<DecimationEdge>();

      foreach (var triangle in allTrianglesModified)
      {
        MeshUtils.GetPointsByTriangleIdx(triangle, _faceIndices, out var point1, out var point2, out var point3);
        var allPoints = new[] {point1, point2, point3};
        for (var i = 0; i < 3; i++)
        {
          var p = allPoints[i];
          RemoveTriangleToPoint(p, edgeTriangle1);
          RemoveTriangleToPoint(p, edgeTriangle2);
          // Edges of triangles around each touched point become lookup keys; their cost of 0 is
          // never used, since the lookup relies on order-free vertex equality.
          foreach (var t in _dictionaryTrianglesPerPoint[p])
          {
            MeshUtils.GetPointsByTriangleIdx(t, _faceIndices, out var triangle1, out var triangle2, out var triangle3);
            allAdjacentEdges.Add(new DecimationEdge(triangle1, triangle2, 0));
            allAdjacentEdges.Add(new DecimationEdge(triangle1, triangle3, 0));
            allAdjacentEdges.Add(new DecimationEdge(triangle3, triangle2, 0));
          }
        }

        // Rewrites both old vertices to the new one. In the two collapsed triangles this leaves a
        // degenerate triangle, but those are kept out of the new vertex's list and deleted in
        // ToMesh.
        ExchangeVertex(oldVertex1, oldVertex2, newVertex, triangle);
        if (triangle != edgeTriangle1 && triangle != edgeTriangle2)
        {
          AddTriangleToPoint(newVertex, triangle);
        }
      }

      foreach (var adjacentEdge in allAdjacentEdges)
      {
        var firstPoint = adjacentEdge.Vertex1;
        firstPoint = firstPoint == oldVertex1 || firstPoint == oldVertex2 ? newVertex : firstPoint;

        var secondPoint = adjacentEdge.Vertex2;
        secondPoint = secondPoint == oldVertex1 || secondPoint == oldVertex2 ? newVertex : secondPoint;

        // Keys not found in the set, such as already popped edges, are skipped. A found edge is
        // replaced by an incomplete edge with remapped endpoints that keeps the old cost and is
        // recomputed when popped.
        if (!_edgePrioritySet.TryGetValue(adjacentEdge, out var dictionaryEdge)) continue;
        _edgePrioritySet.Remove(dictionaryEdge);
        var newEdge = new DecimationEdge(firstPoint, secondPoint, dictionaryEdge.Cost);
        if (dictionaryEdge.IsValid)
        {
          _edgePrioritySet.Add(newEdge);
        }
      }
    }

    [MethodImpl(MethodImplOptions.AggressiveInlining)]
    private void ExchangeVertex(int replaceThis, int orReplaceThis, int forThis, int inThisTriangle)
    {
      // Triangle t occupies entries 3t to 3t+2 of _faceIndices; for t = 4 those are entries 12, 13
      // and 14.
      var start = inThisTriangle * 3;
      for (var i = 0; i < 3; i++)
      {
        var idx = start + i;
        if (_faceIndices[idx] == replaceThis || _faceIndices[idx] == orReplaceThis)
        {
          _faceIndices[idx] = forThis;
        }
      }
    }

    #endregion

    #region Decimation Algorithm

    public override void Initialize(IMesh decimationMesh)
    {
      _dictionaryTrianglesPerPoint.Clear();
      _edgePrioritySet.Clear();
      _trianglesToRemove.Clear();

      _faceIndices = decimationMesh.FaceIndices.ToList();
      _points = decimationMesh.Points.ToList();

      var allEdges = new HashSet<(int, int)>();
      // Each edge is stored as (smaller, larger), so the two triangles sharing it yield a single
      // entry.
      for (var i = 0; i < _faceIndices.Count / 3; i++)
      {
        MeshUtils.GetPointsByTriangleIdx(i, _faceIndices, out var v1, out var v2, out var v3);
        AddTriangleToPoint(v1, i);
        AddTriangleToPoint(v2, i);
        AddTriangleToPoint(v3, i);
        allEdges.Add((BfMath.Min(v1, v2), BfMath.Max(v1, v2)));
        allEdges.Add((BfMath.Min(v2, v3), BfMath.Max(v2, v3)));
        allEdges.Add((BfMath.Min(v1, v3), BfMath.Max(v1, v3)));
      }

      foreach (var (vertex1, vertex2) in allEdges)
      {
        var edge = new DecimationEdge(vertex1, vertex2, _dictionaryTrianglesPerPoint, _faceIndices, _points);
        if (edge.IsValid)
        {
          _edgePrioritySet.Add(edge);
        }
      }
    }

    public override void DecimateMesh(double targetTrianglePercentageReduction)
    {
      var originalTriangles = _faceIndices.Count / 3;
      var timer = System.Diagnostics.Stopwatch.StartNew();

      // The argument acts as the fraction of triangles to keep: with 1000 triangles and 0.25, the
      // loop stops once 250 or fewer remain. Each collapse marks two triangles.
      while (_edgePrioritySet.Count() > 0 &&
              originalTriangles - _trianglesToRemove.Count > targetTrianglePercentageReduction * originalTriangles)
      {
        var minimumCostEdge = _edgePrioritySet.GetAndRemoveMinimumValue();
        // An incomplete edge carries a stale cost, so its full cost is recomputed from the current
        // mesh.
        if (minimumCostEdge.Incomplete)
        {
          var incompleteCost = minimumCostEdge.Cost;
          var newCost = new DecimationEdge(minimumCostEdge.Vertex1, minimumCostEdge.Vertex2,
                                           _dictionaryTrianglesPerPoint,
                                           _faceIndices, _points);
          // If the real cost is more than double the stale one, the edge is requeued at its real
          // cost instead of collapsed. Example: stale 2 and new 5 give 1.5 and requeue; new 3
          // gives 0.5 and collapses.
          if ((newCost.Cost - incompleteCost) / incompleteCost > 1)
          {
            _edgePrioritySet.Remove(minimumCostEdge);
            _edgePrioritySet.Add(newCost);
            continue;
          }

          minimumCostEdge = newCost;
        }

        if (minimumCostEdge.IsValid)
        {
          CollapseEdge(minimumCostEdge);
        }
      }

      timer.Stop();
    }

    public override IMesh ToMesh()
    {
      // Deleting from the highest triangle index down keeps lower triangles in place. Three
      // RemoveAt calls at 3t remove the whole triangle because each call shifts the next entry
      // into that position.
      _trianglesToRemove.Sort();

      for (var i = _trianglesToRemove.Count - 1; i >= 0; i--)
      {
        var triangle = _trianglesToRemove[i];
        var idx = 3 * triangle;
        for (var j = 0; j < 3; j++)
        {
          _faceIndices.RemoveAt(idx);
        }
      }

      var newMesh = new Mesh(_points, _faceIndices);
      // Drops points no longer referenced, including the vertices replaced by contraction points.
      MeshUtils.RemoveUnusedPoints(newMesh);
      return newMesh;
    }

    #endregion
  }
}
