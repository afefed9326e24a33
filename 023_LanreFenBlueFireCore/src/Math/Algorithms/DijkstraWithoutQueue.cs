/*
 * Finds a shortest path between two vertices of a weighted adjacency matrix with Dijkstra's
 * method. A linear scan picks the next vertex instead of a priority queue, so the search costs
 * O(V²). Distances and parent links are filled for every reachable vertex. The parent chain is
 * then walked back from the destination to build the node list, which PrintPath also receives.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Math.Algorithms
{
    // Dijkstra's single source shortest path algorithm
    // for an adjacency matrix representation of the graph.

    public static class DijkstraWithoutQueue
    {
        public static List<int> DijkstraAlgorithm(int[,] graph, int sourceNode, int destinationNode)
        {
            var size = graph.GetLength(0);
            var distance = new int[size];
            for (int i = 0; i < size; i++)
            {
                // int.MaxValue marks a vertex not yet reached; the selection scan treats it as
                // infinity.
                distance[i] = int.MaxValue;
            }
            // Distance of source vertex 
            // from itself is always 0 
            distance[sourceNode] = 0;
            // Parent array to store 
            // shortest path tree 
            var sptSet = new bool[size];
            var parent = new int?[size];
            // Each round settles the unsettled vertex with the smallest finite distance; ties go
            // to the lowest index because the comparison is strict.
            while (true)
            {
                var min = int.MaxValue;
                var minIndex = 0;
                for (int v = 0; v < size; ++v)
                {
                    if (sptSet[v] == false && min > distance[v])
                    {
                        min = distance[v];
                        minIndex = v;
                    }
                }
                // No unsettled vertex has a finite distance, so everything reachable is settled.
                if (min == int.MaxValue)
                    break;

                sptSet[minIndex] = true;
                for (int v = 0; v < size; ++v)
                {
                    // Only positive cells count as edges; zero or negative means no edge.
                    if (graph[minIndex, v] > 0)
                    {
                        var distU = distance[minIndex];
                        var weight = graph[minIndex, v];
                        var alt = distU + weight;
                        if (alt < distance[v])
                        {
                            distance[v] = alt;
                            parent[v] = minIndex;
                        }
                    }
                }
            }

            // An unreachable destination yields null rather than an empty list.
            if (distance[destinationNode] == int.MaxValue)
                return null;

            var shortestPath = new LinkedList<int>();
            int? current = destinationNode;
            // The source has no parent, so the walk ends there, and AddFirst puts it first.
            // Example: edges 0→1 (4), 0→2 (1), 2→1 (2) relax distance[1] from 4 to 3 with parent
            // 2, giving [0, 2, 1].
            while (current != null)
            {
                shortestPath.AddFirst((int)current);
                current = parent[(int) current];
            }

            var pathNodes = shortestPath.ToList();
            PrintPath(graph, pathNodes);
            return pathNodes;
        }

        private static void PrintPath(int[,] graph, List<int> path)
        {
            if (path == null)
                return;

            var distance = 0;
            for (int i = 0; i < path.Count - 1; i++)
            {
                distance += graph[path[i], path[i + 1]];
            }

            string.Join("->", path);
        }
    }
}
