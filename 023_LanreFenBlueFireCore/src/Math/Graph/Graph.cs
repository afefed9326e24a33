/*
 * Holds nodes in a list and edges in a priority set ordered by the edges' CompareTo, so callers
 * can pull edges cheapest first. Edges taken with GetMinimumCostEdge move to a retrieved set until
 * ResetMinimumCostEdges puts them back; RemoveUndirectedEdge clears an edge from both sets and
 * from its endpoints.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Math.Collections;

namespace LanreFen.BlueFire.Core.Math.Graph
{
  public class Graph<T>
  {
    private readonly List<GraphNode<T>> _allNodes;
    private readonly IPrioritySet<GraphEdge<T>> _edgePrioritySet;
    private readonly HashSet<GraphEdge<T>> _edgeRetrievedSet;

    public Graph()
    {
      _allNodes = new List<GraphNode<T>>();
      _edgePrioritySet = new QuickPrioritySet<GraphEdge<T>>();
      _edgeRetrievedSet = new HashSet<GraphEdge<T>>();
    }

    public void AddNode(GraphNode<T> node) => _allNodes.Add(node);

    public bool AddUndirectedEdge(GraphEdge<T> edge)
    {
      // Uses non-short-circuit & so all three inserts always run; the result is true only if each
      // of them reported a new entry.
      return edge.FirstGraphNode.AddNeighbor(edge) & edge.SecondGraphNode.AddNeighbor(edge) &
             _edgePrioritySet.Add(edge);
    }

    public void RemoveUndirectedEdge(GraphEdge<T> edge)
    {
      edge.FirstGraphNode.RemoveNeighbor(edge);
      edge.SecondGraphNode.RemoveNeighbor(edge);
      _edgePrioritySet.Remove(edge);
      _edgeRetrievedSet.Remove(edge);
    }

    public bool Remove(GraphNode<T> nodeToRemove) => _allNodes.Remove(nodeToRemove);

    public List<GraphNode<T>> GetAllNodes() => _allNodes;

    public bool GetMinimumCostEdge(out GraphEdge<T> edge)
    {
      edge = _edgePrioritySet.GetAndRemoveMinimumValue();
      // A null from the priority set is treated as empty, and nothing is recorded as retrieved.
      if (edge == null) return false;
      _edgeRetrievedSet.Add(edge);
      return true;
    }

    public void ResetMinimumCostEdges()
    {
      // The retrieved set is not cleared here, so these edges still count in NoEdges and can still
      // be removed through RemoveUndirectedEdge.
      foreach (var graphEdge in _edgeRetrievedSet)
      {
        _edgePrioritySet.Add(graphEdge);
      }
    }

    public bool NoEdges() => _edgePrioritySet.Count() == 0 && _edgeRetrievedSet.Count == 0;
  }
}
