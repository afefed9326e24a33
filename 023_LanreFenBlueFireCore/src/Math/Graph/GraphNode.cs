/*
 * Graph vertex wrapping one value and the set of edges incident to it; the set rejects an edge
 * equal to one already present, using the edge's order-free equality.
 */
using System;
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Math.Graph
{
  public class GraphNode<T> : IComparable
  {
    private readonly T _value;
    private readonly HashSet<GraphEdge<T>> _neighborNodes;

    public GraphNode(T value)
    {
      _value = value;
      _neighborNodes = new HashSet<GraphEdge<T>>();
    }

    public T GetValue() => _value;

    public bool AddNeighbor(GraphEdge<T> edge) => _neighborNodes.Add(edge);

    public bool RemoveNeighbor(GraphEdge<T> neighbor) => _neighborNodes.Remove(neighbor);

    public IEnumerable<GraphEdge<T>> GetNeighborsEnumerable() => _neighborNodes;

    public bool IsIsolated() => _neighborNodes.Count == 0;

    /// <summary>
    /// Orders nodes by GetHashCode, which this class does not override, so the order follows
    /// identity hashes rather than node values.
    /// </summary>
    public int CompareTo(object obj) => !(obj is GraphNode<T> node)
      ? throw new ArgumentException("Wrong comparison of graph nodes")
      : GetHashCode().CompareTo(node.GetHashCode());

    public override string ToString() => $"Graph node {_value}";
  }
}
