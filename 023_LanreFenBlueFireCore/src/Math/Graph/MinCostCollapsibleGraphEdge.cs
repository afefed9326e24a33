/*
 * Contractible edge ranked by the cost of the value its endpoints would merge into, so the
 * cheapest merge sorts first; rebuilt edges keep this ranking.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Graph
{
  public class MinCostCollapsibleGraphEdge<T> : CollapsibleGraphEdge<T> where T : IMergeableObject<T>
  {
    public MinCostCollapsibleGraphEdge(GraphNode<T> firstGraphNode, GraphNode<T> secondGraphNode) : base(
      firstGraphNode, secondGraphNode)
    {
    }

    public override CollapsibleGraphEdge<T> CreateNewEdge(GraphNode<T> firstGraphNode, GraphNode<T> secondGraphNode)
    {
      return new MinCostCollapsibleGraphEdge<T>(firstGraphNode, secondGraphNode);
    }

    public override int CompareTo(object obj)
    {
      // Any collapsible edge is accepted as the other side, including one of another subclass,
      // since only MergedNode is read from it.
      if (!(obj is CollapsibleGraphEdge<T> otherEdge))
        throw new ArgumentException("Cannot compare graph edges");
      return MergedNode.GetCost().CompareTo(otherEdge.MergedNode.GetCost());
    }
  }
}
