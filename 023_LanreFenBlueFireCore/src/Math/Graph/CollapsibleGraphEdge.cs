/*
 * Edge base for contractible graphs: each edge computes, at construction, the value its two
 * endpoints would merge into, and subclasses supply a factory for rebuilding edges of their own
 * kind.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Graph
{
  public abstract class CollapsibleGraphEdge<T> : GraphEdge<T> where T : IMergeableObject<T>
  {
    public readonly T MergedNode;

    protected CollapsibleGraphEdge(GraphNode<T> firstGraphNode, GraphNode<T> secondGraphNode) : base(firstGraphNode,
      secondGraphNode)
    {
      MergedNode = firstGraphNode.GetValue().Merge(secondGraphNode.GetValue());
    }

    public abstract CollapsibleGraphEdge<T> CreateNewEdge(GraphNode<T> firstGraphNode, GraphNode<T> secondGraphNode);
  }
}
