/*
 * Contractible edge ranked by how much merging raises cost over keeping the endpoints apart:
 * merged cost minus the sum of both endpoint costs.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Graph
{
  public class MinVarianceCostCollapsibleGraphEdge<T> : CollapsibleGraphEdge<T> where T : IMergeableObject<T>
  {
    public MinVarianceCostCollapsibleGraphEdge(GraphNode<T> firstGraphNode, GraphNode<T> secondGraphNode) : base(
      firstGraphNode, secondGraphNode)
    {
    }

    public override CollapsibleGraphEdge<T> CreateNewEdge(GraphNode<T> firstGraphNode, GraphNode<T> secondGraphNode)
    {
      return new MinVarianceCostCollapsibleGraphEdge<T>(firstGraphNode, secondGraphNode);
    }

    public override int CompareTo(object obj)
    {
      if (!(obj is CollapsibleGraphEdge<T> otherEdge))
        throw new ArgumentException("Cannot compare graph edges");
      // Example: endpoint costs 3 and 4 with merged cost 9 give 2; an edge whose merge costs 7
      // gives 0 and sorts first. Endpoint costs are read on every comparison, not cached.
      var costVarianceThisEdge = MergedNode.GetCost() - (FirstGraphNode.GetValue().GetCost() +
                                                         SecondGraphNode.GetValue().GetCost());
      var costVarianceOtherEdge = otherEdge.MergedNode.GetCost() - (otherEdge.FirstGraphNode.GetValue().GetCost() +
                                                                    otherEdge.SecondGraphNode.GetValue().GetCost());

      return costVarianceThisEdge.CompareTo(costVarianceOtherEdge);
    }
  }
}
