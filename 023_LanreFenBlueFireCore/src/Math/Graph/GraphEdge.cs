/*
 * Undirected edge between two graph nodes: equality ignores endpoint order, the hash is symmetric
 * to match, and ordering is left to subclasses through CompareTo.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Graph
{
  public abstract class GraphEdge<T> : IComparable
  {
    public readonly GraphNode<T> FirstGraphNode;
    public readonly GraphNode<T> SecondGraphNode;

    protected GraphEdge(GraphNode<T> firstGraphNode, GraphNode<T> secondGraphNode)
    {
      FirstGraphNode = firstGraphNode;
      SecondGraphNode = secondGraphNode;
    }

    /// <summary>
    /// Returns the opposite endpoint, or null when the given node is neither endpoint, which lets
    /// callers chain lookups with ??.
    /// </summary>
    public GraphNode<T> GetAdjacent(GraphNode<T> graphNodeToFindAdjacency)
    {
      if (Equals(FirstGraphNode, graphNodeToFindAdjacency))
        return SecondGraphNode;
      return Equals(SecondGraphNode, graphNodeToFindAdjacency) ? FirstGraphNode : null;
    }


    /// <summary>
    /// Comparing with anything that is not a GraphEdge&lt;T&gt;, including null, throws instead of
    /// returning false.
    /// </summary>
    public override bool Equals(object obj) =>
      !(obj is GraphEdge<T> graphEdge)
        ? throw new ArgumentException("Wrong comparison of graph edges")
        : Equals(graphEdge);

    protected bool Equals(GraphEdge<T> graphEdge)
      => Equals(FirstGraphNode, graphEdge.FirstGraphNode) && Equals(SecondGraphNode, graphEdge.SecondGraphNode) ||
         Equals(FirstGraphNode, graphEdge.SecondGraphNode) && Equals(SecondGraphNode, graphEdge.FirstGraphNode);

    /// <summary>
    /// Multiplying the two hashes gives the same value for (a, b) and (b, a), as the order-free
    /// Equals requires.
    /// </summary>
    public override int GetHashCode()
      => (FirstGraphNode != null ? FirstGraphNode.GetHashCode() : 0) * 397 *
         (SecondGraphNode != null ? SecondGraphNode.GetHashCode() : 0);

    public override string ToString()
      => $"First node {FirstGraphNode} {FirstGraphNode.GetHashCode()}" +
         $"Second node {SecondGraphNode} {SecondGraphNode.GetHashCode()}";

    public abstract int CompareTo(object obj);
  }
}
