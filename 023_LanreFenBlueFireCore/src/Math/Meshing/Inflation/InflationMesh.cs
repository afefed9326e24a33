/*
 * Turns a triangle mesh into a graph of shared nodes and triangles, pushes each node outward along
 * the area-weighted normal of its adjacent triangles, and rebuilds a mesh from the moved nodes.
 * Nodes are created one per input point in the same order, and each triangle registers itself with
 * its three nodes when constructed, which is how a node finds its neighbours. The push distance is
 * a fraction of the smallest distance from any node to the centroid of all nodes.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.Meshing.Inflation
{
    internal class InflationMesh
    {
        public List<InflationTriangle> Triangles { get; } = new List<InflationTriangle>();

        public List<InflationNode> Nodes { get; } = new List<InflationNode>();

        public InflationMesh(IMesh convexMesh)
        {
            UpdateMesh(convexMesh);
        }

        private void UpdateMesh(IMesh mesh)
        {
            Nodes.Clear();
            Triangles.Clear();

            foreach (var point in mesh.Points)
                Nodes.Add(new InflationNode(point));
            // Triangle names are numbered from 1 and only feed ToString.
            var nodeIdx = 1;
            for (var i = 0; i < mesh.FaceIndices.Count; i += 3)
            {
                // Each face triple is resolved to shared nodes, so a point used by several faces
                // moves once for all of them.
                Triangles.Add(
                    new InflationTriangle(Nodes[mesh.FaceIndices[i]], Nodes[mesh.FaceIndices[i + 1]],
                        Nodes[mesh.FaceIndices[i + 2]], $"Triangle {nodeIdx++}"));
            }
        }

        public IMesh Inflate(double percentage = 0.05)
        {
            var center = Point.Zero;
            foreach (var node in Nodes)
            {
                center += node.Point.ToVector();
            }
            // The centroid is the plain mean of node positions, not weighted by area.
            center /= Nodes.Count;

            var min2 = double.MaxValue;
            foreach (var node in Nodes)
            {
                var dist2 = (node.Point - center).LengthSquare;
                if (dist2 < min2)
                    min2 = dist2;
            }
            // Example: with percentage 0.05 and the nearest node 2 units from the centroid, min2
            // is 4 and every node moves 0.05 * 2 = 0.1 units.
            var value = percentage * BfMath.Sqrt(min2);

            // Triangle normals and areas are not recomputed while nodes move, so every node uses
            // the original geometry and the result does not depend on node order.
            foreach (var node in Nodes)
                node.Inflate(value);
            return BuildMesh();
        }

        private IMesh BuildMesh()
        {
            var points = new List<Point>();
            foreach (var node in Nodes)
            {
                points.Add(node.Point);
            }
            var indexes = new List<int>();
            foreach (var triangle in Triangles)
            {
                foreach (var node in triangle.Nodes)
                {
                    // IndexOf recovers each node's position in Nodes, which matches the original
                    // point index because nodes were added in point order; each lookup scans the
                    // list.
                    indexes.Add(Nodes.IndexOf(node));
                }
            }
            return new Mesh(points, indexes);
        }
    }
}
