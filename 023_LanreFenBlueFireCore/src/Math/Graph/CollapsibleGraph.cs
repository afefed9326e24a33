/*
 * Contracts one edge of a graph whose node values can merge: a new node holding the merged value
 * replaces both endpoints, and every edge touching either endpoint is removed and, except the
 * contracted edge itself, rebuilt toward the new node.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Math.Graph
{
  public class CollapsibleGraph<T> : Graph<T> where T : IMergeableObject<T>
  {
    public void CollapseNeighbors(CollapsibleGraphEdge<T> edgeToCollapse)
    {
      var newNode = new GraphNode<T>(edgeToCollapse.MergedNode);
      AddNode(newNode);

      var firstNode = edgeToCollapse.FirstGraphNode;
      var secondNode = edgeToCollapse.SecondGraphNode;

      // The contracted edge sits in both endpoints' neighbor sets, so it appears twice here;
      // removing it a second time does nothing, and the Equals check skips it both times.
      var neighbors = firstNode.GetNeighborsEnumerable().ToList();
      neighbors.AddRange(secondNode.GetNeighborsEnumerable());

      foreach (var neighbor in neighbors)
      {
        RemoveUndirectedEdge(neighbor);
        if (Equals(neighbor, edgeToCollapse))
        {
          continue;
        }

        // The old edge reaches the new node from whichever old endpoint it touched. A node
        // adjacent to both endpoints yields two equal new edges, and the node HashSets keep only
        // one of them.
        var otherNode = neighbor.GetAdjacent(firstNode) ?? neighbor.GetAdjacent(secondNode);
        var newEdge = edgeToCollapse.CreateNewEdge(newNode, otherNode);
        AddUndirectedEdge(newEdge);
      }

      Remove(firstNode);
      Remove(secondNode);
    }
  }
}
