/*
 * Splits a triangle mesh into approximately convex pieces. The constructor links triangles that
 * share a vertex and lays a grid of axis-aligned cells over the bounding box of the given convex
 * hull points, connecting each cell to its six face neighbours. PartitionMesh puts every triangle
 * into one cell and turns each non-empty cell into a Partition measured by its convex hull volume.
 * Cells whose triangles touch become edges of a collapsible graph. Edges are collapsed cheapest
 * first while the total hull volume and partition count are recorded, and an elbow method picks
 * the stage that is turned into the output meshes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math.Analysis;
using LanreFen.BlueFire.Core.Math.Probability;
using LanreFen.BlueFire.Core.Math.ConvexPartitioning.MeasureAndConstants;
using LanreFen.BlueFire.Core.Math.Graph;
using LanreFen.BlueFire.Core.Math.Meshing;
using LanreFen.BlueFire.Core.Math.Primitives;
namespace LanreFen.BlueFire.Core.Math.ConvexPartitioning
{
    public  class PlaneVolumetricApproximateConvexPartitioning : IApproximateConvexPartitioning
    {
        private readonly List<int> _faceIndices;
        private readonly List<Point> _points;
        private readonly IMesh _originalMesh;
        private readonly int _maxTriangleNumber;
        /// <summary>
        /// Hull volume of the whole mesh as passed in; it becomes the Volume of the starting
        /// all-triangles partition without being recomputed.
        /// </summary>
        private readonly double _convexHullVolume;
        /// <summary>
        /// Their bounding box sets the cell grid, and they serve as the hull of the whole-mesh
        /// partition.
        /// </summary>
        private readonly List<Point> _convexHullPoints;
        /// <summary>
        /// Entry t holds every triangle that shares at least one point index with triangle t.
        /// </summary>
        private List<HashSet<int>> _adjacencyTriangles;

        /// <summary>
        /// Grid cells keyed by (x, y, z) cell index, each index running from 0 up to the number of
        /// planes on that axis.
        /// </summary>
        private readonly Dictionary<Tuple<int, int, int>, RegionalPartition> _dictionaryRegions;
        /// <summary>
        /// Created in CompletePartitions and collapsed in RejoinPartitions, so it stays null until
        /// CompletePartitions runs.
        /// </summary>
        private CollapsibleGraph<Partition> _partitionGraph;
        /// <summary>
        /// Three lists of cut coordinates, for x, y and z in that order, each in ascending order.
        /// </summary>
        private List<List<double>> _allPartitionPlanes;

        public PlaneVolumetricApproximateConvexPartitioning(IMesh mesh, List<Point> convexHullPoints, double convexHullVolume)
        {
            _convexHullPoints = convexHullPoints;
            _convexHullVolume = convexHullVolume;
            _originalMesh = mesh;

            _faceIndices = mesh.FaceIndices;
            _points = mesh.Points;
            // Three indices per triangle; integer division drops any trailing partial triple.
            _maxTriangleNumber = _faceIndices.Count / 3;
            // Needs _faceIndices, _points and _maxTriangleNumber, so it must run after they are
            // assigned.
            FillAdjacencyTriangles();

            Point minPoint;
            Point maxPoint;
            FindMinMaxPoints(convexHullPoints, out minPoint, out maxPoint);

            // The planes must exist before the region dictionary, which sizes each axis from them.
            // Neighbours are linked only after every region is in the dictionary.
            CreatePartitionPlanes(minPoint, maxPoint);

            _dictionaryRegions = CreateDictionaryRegionalPartitions(_allPartitionPlanes);
            FillRegionNeighbors(_dictionaryRegions);
        }

        /// <summary>
        /// Each axis is scanned for its extremes independently, so the two corners need not be
        /// points of the list. With an empty list the minimum stays double.MaxValue and the maximum
        /// stays double.MinValue.
        /// </summary>
        private void FindMinMaxPoints(List<Point> convexHullPoints, out Point minPoint, out Point maxPoint)
        {
            var maxX = double.MinValue;
            var maxY = double.MinValue;
            var maxZ = double.MinValue;

            var minX = double.MaxValue;
            var minY = double.MaxValue;
            var minZ = double.MaxValue;

            foreach (var point in convexHullPoints)
            {
                if (maxX < point.X)
                {
                    maxX = point.X;
                }

                if (maxY < point.Y)
                {
                    maxY = point.Y;
                }

                if (maxZ < point.Z)
                {
                    maxZ = point.Z;
                }

                if (minX > point.X)
                {
                    minX = point.X;
                }

                if (minY > point.Y)
                {
                    minY = point.Y;
                }

                if (minZ > point.Z)
                {
                    minZ = point.Z;
                }
            }

            minPoint = new Point(minX, minY, minZ);
            maxPoint = new Point(maxX, maxY, maxZ);
        }

        /// <summary>
        /// Builds vertex-sharing adjacency in two passes. First each point lists the triangles that
        /// use it; then every pair of triangles in one point's list is linked both ways. The
        /// HashSets absorb the repeats that arise when two triangles share two points. The cost
        /// grows with the square of the number of triangles meeting at a point.
        /// </summary>
        private void FillAdjacencyTriangles()
        {
            _adjacencyTriangles = new List<HashSet<int>>(_maxTriangleNumber);
            for (var i = 0; i < _maxTriangleNumber; ++i)
            {
                _adjacencyTriangles.Add(new HashSet<int>());
            }

            var adjacencyPointToTriangle = new List<List<int>>();
            for (var i = 0; i < _points.Count; ++i)
            {
                adjacencyPointToTriangle.Add(new List<int>());
            }

            var faceIndices = _faceIndices;
            for (var i = 0; i < _maxTriangleNumber; ++i)
            {
                MeshUtils.GetPointsByTriangleIdx(i, faceIndices, out var p1IdxAux, out var p2IdxAux, out var p3IdxAux);
                adjacencyPointToTriangle[p1IdxAux].Add(i);
                adjacencyPointToTriangle[p2IdxAux].Add(i);
                adjacencyPointToTriangle[p3IdxAux].Add(i);
            }

            foreach (var trianglesWithPoint in adjacencyPointToTriangle)
            {
                for (var j = 0; j < trianglesWithPoint.Count; j++)
                {
                    var t1Idx = trianglesWithPoint[j];
                    // Starting k at j + 1 visits each pair once. A triangle that repeats a point
                    // index appears twice in that point's list and so becomes its own neighbour.
                    for (var k = j + 1; k < trianglesWithPoint.Count; ++k)
                    {
                        var t2Idx = trianglesWithPoint[k];
                        _adjacencyTriangles[t1Idx].Add(t2Idx);
                        _adjacencyTriangles[t2Idx].Add(t1Idx);
                    }
                }
            }
        }

        /// <summary>
        /// Creates one empty region per index triple from Combinatory.GetAllCombinations over the
        /// ranges 0 to planes.Count on each axis. n planes give n + 1 cells on that axis, which
        /// matches the indices FindPlaneIndex can return.
        /// </summary>
        private Dictionary<Tuple<int, int, int>, RegionalPartition> CreateDictionaryRegionalPartitions(List<List<double>> partitionPlanes)
        {
            var superLists = new List<List<int>> {Enumerable.Range(0, partitionPlanes[0].Count + 1).ToList(), Enumerable.Range(0, partitionPlanes[1].Count + 1).ToList(), Enumerable.Range(0, partitionPlanes[2].Count + 1).ToList()};
            var combinations = Combinatory.GetAllCombinations(superLists.ToList<IList<int>>());
            var regions = new Dictionary<Tuple<int, int, int>, RegionalPartition>();

            foreach (var indexes in combinations)
            {
                var indexAux = indexes.ToArray();
                // Only the first three entries of each combination are used, as the x, y and z
                // cell indices.
                var tuple = new Tuple<int, int, int>(indexAux[0], indexAux[1], indexAux[2]);
                regions.Add(tuple, new RegionalPartition());
            }

            return regions;
        }

        /// <summary>
        /// Links each cell to the cells one index above and one below on each axis. Triples outside
        /// the grid are absent from the dictionary, so border cells get null on those sides.
        /// </summary>
        private void FillRegionNeighbors(Dictionary<Tuple<int, int, int>, RegionalPartition> regionDictionary)
        {
            foreach (var region in regionDictionary.Keys)
            {
                var thisRegion = regionDictionary[region];
                var xPartitionTuple = new Tuple<int, int, int>(region.Item1 + 1, region.Item2, region.Item3);
                var xDownPartitionTuple = new Tuple<int, int, int>(region.Item1 - 1, region.Item2, region.Item3);
                var yPartitionTuple = new Tuple<int, int, int>(region.Item1, region.Item2 + 1, region.Item3);
                var yDownPartitionTuple = new Tuple<int, int, int>(region.Item1, region.Item2 - 1, region.Item3);
                var zPartitionTuple = new Tuple<int, int, int>(region.Item1, region.Item2, region.Item3 + 1);
                var zDownPartitionTuple = new Tuple<int, int, int>(region.Item1, region.Item2, region.Item3 - 1);

                thisRegion.AddNeighborRegions(regionDictionary.TryGetValue(xPartitionTuple, out var xPartition) ? xPartition : null,
                    regionDictionary.TryGetValue(yPartitionTuple, out var yPartition) ? yPartition : null,
                    regionDictionary.TryGetValue(zPartitionTuple, out var zPartition) ? zPartition : null,
                    regionDictionary.TryGetValue(xDownPartitionTuple, out var xDownPartition) ? xDownPartition : null,
                    regionDictionary.TryGetValue(yDownPartitionTuple, out var yDownPartition) ? yDownPartition : null,
                    regionDictionary.TryGetValue(zDownPartitionTuple, out var zDownPartition) ? zDownPartition : null);
            }
        }

        /// <summary>
        /// Cuts every axis with the same step of 100 coordinate units, starting from the minimum
        /// corner of the hull points.
        /// </summary>
        private void CreatePartitionPlanes(Point minMeshPoint, Point maxMeshPoint)
        {
            _allPartitionPlanes = new List<List<double>>();
            _allPartitionPlanes.Add(new List<double>());
            CreatePartitionPlanesForNormal(minMeshPoint.X, maxMeshPoint.X, 100, _allPartitionPlanes[0]);

            _allPartitionPlanes.Add(new List<double>());
            CreatePartitionPlanesForNormal(minMeshPoint.Y, maxMeshPoint.Y, 100, _allPartitionPlanes[1]);

            _allPartitionPlanes.Add(new List<double>());
            CreatePartitionPlanesForNormal(minMeshPoint.Z, maxMeshPoint.Z, 100, _allPartitionPlanes[2]);
        }

        /// <summary>
        /// Places cuts at min + k * step for k from 1 to partitionsAmount - 1, so at least nine
        /// planes are made and they may run past the maximum. Example, with Ceiling rounding up and
        /// Max taking the larger value: min 0 and max 250 give ceil(2.5) = 3, raised to 10, so
        /// planes fall at 100 through 900. Min 0 and max 1500 give 15, so planes fall at 100
        /// through 1400, which makes 15 cells.
        /// </summary>
        private void CreatePartitionPlanesForNormal(double minMeshPointCoordinate,
                                                    double maxMeshPointCoordinate,
                                                    double coordinateStep,
                                                    List<double> allPartitionPlanes)
        {
            var delta = maxMeshPointCoordinate - minMeshPointCoordinate;
            var partitionsAmount = BfMath.Ceiling(delta / coordinateStep);
            partitionsAmount = BfMath.Max(partitionsAmount, 10);
            for (var partitionNumber = 1; partitionNumber < partitionsAmount; ++partitionNumber)
            {
                var x = minMeshPointCoordinate + partitionNumber * coordinateStep;
                allPartitionPlanes.Add(x);
            }
        }

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        private static bool TrianglePositiveToPlane(Point pa, Point pb, Point pc, Plane plane)
        {
            return BfMath.Min(pa * plane.Normal, pb * plane.Normal, pc * plane.Normal) > plane.D;
        }

        /// <summary>
        /// Turns each partition into its own Mesh. The three point indices of each triangle are
        /// copied in order into a new face list over the shared point list, and
        /// MeshUtils.RemoveUnusedPoints is then applied to that mesh.
        /// </summary>
        private List<IMesh> CreateMeshes(List<Partition> partitionsList)
        {
            var partitionMeshes = new List<IMesh>();
            foreach (var partition in partitionsList)
            {
                var trianglesPartition = partition.Triangles;
                var faceIndicesPartition = new List<int>();
                for (var i = 0; i < trianglesPartition.Count; ++i)
                {
                    MeshUtils.GetPointsByTriangleIdx(trianglesPartition[i], _faceIndices, out var p1Idx, out var p2Idx, out var p3Idx);
                    faceIndicesPartition.Add(p1Idx);
                    faceIndicesPartition.Add(p2Idx);
                    faceIndicesPartition.Add(p3Idx);
                }

                var mesh = new Mesh
                {
                    FaceIndices = faceIndicesPartition,
                    Points = _points
                };

                MeshUtils.RemoveUnusedPoints(mesh);
                partitionMeshes.Add(mesh);
            }

            return partitionMeshes;
        }

        private static HashSet<int> ConnectedTrianglesToPartition(List<int> trianglesPartition, List<HashSet<int>> adjacencyTriangles)
        {
            var connectedTrianglesPartition = new HashSet<int>();
            foreach (var triangle in trianglesPartition)
            {
                foreach (var connectedTriangle in adjacencyTriangles[triangle])
                {
                    connectedTrianglesPartition.Add(connectedTriangle);
                }
            }

            return connectedTrianglesPartition;
        }

        private static bool ConnectedComponent(HashSet<int> connectedTrianglesPartition, List<int> trianglesPartition1)
        {
            foreach (var triangle in trianglesPartition1)
            {
                if (connectedTrianglesPartition.Contains(triangle))
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// The full flow bins triangles into cells, builds and collapses the partition graph, then
        /// emits meshes. The starting partition reuses the hull volume and points given to the
        /// constructor. When the elbow search reports failure, the result is a one-element list
        /// holding the unchanged input mesh.
        /// </summary>
        public List<IMesh> PartitionMesh()
        {
            var wholeMesh = new Partition(Enumerable.Range(0, _maxTriangleNumber).ToList(), _convexHullVolume, _convexHullPoints);
            PartitionMesh(wholeMesh);
            // Must follow the binning, since only cells that received triangles become graph
            // nodes.
            CompletePartitions();

            var rejoinSuccess = RejoinPartitions(out var resultNodes);

            if (!rejoinSuccess)
            {
                return new List<IMesh> { _originalMesh };
            }

            var recoveredPartitions = RecoverPartitions(resultNodes);

            return CreateMeshes(recoveredPartitions);
        }

        /// <summary>
        /// Unwraps the Partition value of each chosen node, keeping the node order.
        /// </summary>
        private List<Partition> RecoverPartitions(List<GraphNode<Partition>> resultNodes)
        {
            var partitions = new List<Partition>();
            foreach (var node in resultNodes)
            {
                partitions.Add(node.GetValue());
            }

            return partitions;
        }

        /// <summary>
        /// Works in two passes: the first gives every non-empty cell its hull volume and a graph
        /// node, and the second adds the edges. The split is needed because an edge can point at a
        /// cell that comes later in the dictionary, and that cell's node must already exist. A
        /// neighbour flagged as connected already held a triangle when it was flagged, so it is
        /// among the non-empty cells and has a node.
        /// </summary>
        private void CompletePartitions()
        {
            _partitionGraph = new CollapsibleGraph<Partition>();
            var graph = _partitionGraph;
            var regionsWithPartitions = new List<RegionalPartition>();
            foreach (var regionalPartition in _dictionaryRegions.Values)
            {
                if (!regionalPartition.GetPartition(out var partition))
                {
                    continue;
                }

                // Computes the hull volume from this cell's triangles; empty cells were skipped
                // above, so no hull is built from zero points here.
                partition.CompletePartition(_faceIndices, _points);
                var graphNode = new GraphNode<Partition>(partition);
                graph.AddNode(graphNode);
                regionalPartition.AddGraphNode(graphNode);
                regionsWithPartitions.Add(regionalPartition);
            }

            for (var i = 0; i < regionsWithPartitions.Count; ++i)
            {
                var thisRegion = regionsWithPartitions[i];
                var connectedPartitionsToThisRegionPartition = thisRegion.GetAllConnectedNeighborPartitions();

                foreach (var partition in connectedPartitionsToThisRegionPartition)
                {
                    // A link is flagged by the cell that receives a triangle adjacent to one the
                    // neighbour already holds. A pair may therefore be flagged from one side or
                    // from both, and each flag adds its own undirected edge.
                    graph.AddUndirectedEdge(new MinVarianceCostCollapsibleGraphEdge<Partition>(thisRegion.GetGraphNode(), partition.GetGraphNode()));
                }
            }
        }

        /// <summary>
        /// Sums the Volume of every remaining partition, which is the total hull volume at the
        /// current stage of collapsing.
        /// </summary>
        private double ComputeAllVolume(List<GraphNode<Partition>> allNodes)
        {
            var sum = 0.0;
            foreach (var graphNode in allNodes)
            {
                sum += graphNode.GetValue().Volume;
            }

            return sum;
        }

        /// <summary>
        /// Collapses the cheapest edge repeatedly until the graph reports no minimum edge or has no
        /// edges left. After each collapse, the total hull volume and node count are fed to the
        /// elbow method. Node lists are saved only once fewer than 100 partitions remain. The
        /// return value and the chosen nodes come from ElbowMethod.FindElbow.
        /// </summary>
        private bool RejoinPartitions(out List<GraphNode<Partition>> results)
        {
            var collapsibleGraph = _partitionGraph;
            var elbowMethod = new ElbowMethod<List<GraphNode<Partition>>>();
            while (true)
            {
                if (!collapsibleGraph.GetMinimumCostEdge(out var minimumEdge))
                {
                    break;
                }

                if (collapsibleGraph.NoEdges())
                {
                    break;
                }

                if (!(minimumEdge is CollapsibleGraphEdge<Partition> edge))
                {
                    // Collapsing needs a CollapsibleGraphEdge<Partition>; any other edge type
                    // stops the whole partitioning with an exception.
                    throw new InvalidCastException();
                }

                collapsibleGraph.CollapseNeighbors(edge);

                var allNodes = collapsibleGraph.GetAllNodes();
                var sumOfAllVolume = ComputeAllVolume(allNodes);
                var remainingPartitions = allNodes.Count;
                elbowMethod.AddResult(sumOfAllVolume, remainingPartitions);
                if (remainingPartitions < 100)
                {
                    // ToList makes a new list, so later collapses do not change the saved list
                    // itself.
                    elbowMethod.SaveResult(allNodes.ToList(), remainingPartitions);
                }
            }

            return elbowMethod.FindElbow(out results);
        }

        /// <summary>
        /// Bins every triangle of the given partition into a grid cell, passing its adjacency set
        /// so the cell can flag which neighbour cells it touches. The binning order affects those
        /// flags, since a cell only sees the triangles its neighbours already hold.
        /// </summary>
        private void PartitionMesh(Partition partition)
        {
            var triangles = partition.Triangles;
            var adjacencyTriangles = _adjacencyTriangles;
            foreach (var triangle in triangles)
            {
                var whereToAdd = FindWhereToAdd(triangle);
                whereToAdd.AddTriangle(triangle, adjacencyTriangles[triangle]);
            }
        }

        /// <summary>
        /// Returns the index of the first plane above the smallest of the three coordinates, or
        /// planes.Count when there is none, so results run from 0 to planes.Count. Example with
        /// planes at 100, 200, ..., 900: coordinates 150, 320 and 90 have minimum 90 and give index
        /// 0. A minimum of 450 gives 4, and 950 gives 9. A minimum equal to a plane goes to the
        /// cell above it.
        /// </summary>
        private int FindPlaneIndex(List<double> planes, double pa, double pb, double pc)
        {
            var min = BfMath.Min(pa, pb, pc);
            var index = 0;
            for (; index < planes.Count; ++index)
            {
                if (min < planes[index])
                {
                    return index;
                }
            }

            return index;
        }

        /// <summary>
        /// The cell is chosen from the minimum coordinate on each axis separately. A triangle that
        /// spans cuts therefore sits in the cell of its lowest extent on each axis, and those
        /// minima may come from different vertices.
        /// </summary>
        private RegionalPartition FindWhereToAdd(int triangle)
        {
            MeshUtils.GetPointsOnTriangle(triangle, _faceIndices, _points, out var pa, out var pa1, out var pa2);
            var allPartitionPlanes = _allPartitionPlanes;
            var xPlaneIndex = FindPlaneIndex(allPartitionPlanes[0], pa[0], pa1[0], pa2[0]);
            var yPlaneIndex = FindPlaneIndex(allPartitionPlanes[1], pa[1], pa1[1], pa2[1]);
            var zPlaneIndex = FindPlaneIndex(allPartitionPlanes[2], pa[2], pa1[2], pa2[2]);

            var region = new Tuple<int, int, int>(xPlaneIndex, yPlaneIndex, zPlaneIndex);

            return _dictionaryRegions[region];
        }

        /// <summary>
        /// Merges two partitions by concatenating their triangle lists, second argument first, and
        /// rebuilding the hull from both partitions' hull points only. The convex hull of the two
        /// hulls' points is the hull of all the points behind them, so all triangle corners need
        /// not be re-read. If the hull cannot be built, the volume is 0 and the new hull list holds
        /// all the combined points.
        /// </summary>
        private static Partition Join(Partition partition, Partition partition1)
        {
            var concatTriangles = new List<int>();
            concatTriangles.AddRange(partition1.Triangles);
            concatTriangles.AddRange(partition.Triangles);

            var convexHullPoints = new List<Point>();
            convexHullPoints.AddRange(partition1.ConvexHull);
            convexHullPoints.AddRange(partition.ConvexHull);
            var measure = ConcavityMeasure.MeasureConcavity(convexHullPoints, out var newConvexHullPoints);

            return new Partition(concatTriangles, measure, newConvexHullPoints);
        }

        /// <summary>
        /// Represents one grid cell. It gathers the triangles binned into it and keeps links to its
        /// six face neighbours. It also keeps one flag per side, which turns true once a triangle
        /// here shares a point with one already in that neighbour; the flags never go back to
        /// false.
        /// </summary>
        private class RegionalPartition
        {
            private RegionalPartition _xPartition;
            private bool _xPartitionConnected = false;

            private RegionalPartition _yPartition;
            private bool _yPartitionConnected = false;

            private RegionalPartition _zPartition;
            private bool _zPartitionConnected = false;

            private RegionalPartition _xDownPartition;
            private bool _xDownPartitionConnected = false;

            private RegionalPartition _yDownPartition;
            private bool _yDownPartitionConnected = false;

            private RegionalPartition _zDownPartition;
            private bool _zDownPartitionConnected = false;

            private readonly Partition _partition;

            private GraphNode<Partition> _thisRegionGraphNode;

            public RegionalPartition()
            {
                _partition = new Partition();
            }

            /// <summary>
            /// Always hands out the cell's partition, but reports true only when it holds at least
            /// one triangle.
            /// </summary>
            public bool GetPartition(out Partition partition)
            {
                partition = _partition;
                return partition.Triangles.Count != 0;
            }

            public void AddGraphNode(GraphNode<Partition> graphNode)
            {
                _thisRegionGraphNode = graphNode;
            }

            public GraphNode<Partition> GetGraphNode()
            {
                return _thisRegionGraphNode;
            }

            /// <summary>
            /// Returns the neighbours flagged as connected, in the order +x, +y, +z, -x, -y, -z.
            /// </summary>
            public List<RegionalPartition> GetAllConnectedNeighborPartitions()
            {
                var result = new List<RegionalPartition>();

                if (_xPartitionConnected)
                {
                    result.Add(_xPartition);
                }

                if (_yPartitionConnected)
                {
                    result.Add(_yPartition);
                }

                if (_zPartitionConnected)
                {
                    result.Add(_zPartition);
                }

                if (_xDownPartitionConnected)
                {
                    result.Add(_xDownPartition);
                }

                if (_yDownPartitionConnected)
                {
                    result.Add(_yDownPartition);
                }

                if (_zDownPartitionConnected)
                {
                    result.Add(_zDownPartition);
                }

                return result;
            }

            public void AddNeighborRegions(RegionalPartition xPartition,
                                           RegionalPartition yPartition,
                                           RegionalPartition zPartition,
                                           RegionalPartition xDownPartition,
                                           RegionalPartition yDownPartition,
                                           RegionalPartition zDownPartition)
            {
                _xPartition = xPartition;
                _yPartition = yPartition;
                _zPartition = zPartition;
                _xDownPartition = xDownPartition;
                _yDownPartition = yDownPartition;
                _zDownPartition = zDownPartition;
            }

            /// <summary>
            /// Adds the triangle, then tests each neighbour that is not yet flagged and not null
            /// against the triangle's adjacency set. Only triangles the neighbour holds at this
            /// moment count. A touch with a triangle binned there later is caught only when that
            /// later triangle is added from the neighbour's side.
            /// </summary>
            public void AddTriangle(int triangle, HashSet<int> reachableTriangles)
            {
                _partition.AddTriangle(triangle);

                if (!_xPartitionConnected)
                {
                    if (_xPartition != null)
                    {
                        if (_xPartition.CanConnect(reachableTriangles))
                        {
                            _xPartitionConnected = true;
                        }
                    }
                }

                if (!_yPartitionConnected)
                {
                    if (_yPartition != null)
                    {
                        if (_yPartition.CanConnect(reachableTriangles))
                        {
                            _yPartitionConnected = true;
                        }
                    }
                }

                if (!_zPartitionConnected)
                {
                    if (_zPartition != null)
                    {
                        if (_zPartition.CanConnect(reachableTriangles))
                        {
                            _zPartitionConnected = true;
                        }
                    }
                }

                if (!_xDownPartitionConnected)
                {
                    if (_xDownPartition != null)
                    {
                        if (_xDownPartition.CanConnect(reachableTriangles))
                        {
                            _xDownPartitionConnected = true;
                        }
                    }
                }

                if (!_yDownPartitionConnected)
                {
                    if (_yDownPartition != null)
                    {
                        if (_yDownPartition.CanConnect(reachableTriangles))
                        {
                            _yDownPartitionConnected = true;
                        }
                    }
                }

                if (!_zDownPartitionConnected)
                {
                    if (_zDownPartition != null)
                    {
                        if (_zDownPartition.CanConnect(reachableTriangles))
                        {
                            _zDownPartitionConnected = true;
                        }
                    }
                }
            }

            /// <summary>
            /// True when any triangle of this cell is in the given adjacency set; an empty cell
            /// never connects.
            /// </summary>
            private bool CanConnect(HashSet<int> reachableTriangles)
            {
                foreach (var partitionTriangle in _partition.Triangles)
                {
                    if (reachableTriangles.Contains(partitionTriangle))
                    {
                        return true;
                    }
                }

                return false;
            }
        }

        /// <summary>
        /// Holds a set of triangle indices with the volume and points of their convex hull. The
        /// cost the graph sees is that volume, and merging goes through Join.
        /// </summary>
        private class Partition : IMergeableObject<Partition>
        {
            public readonly List<int> Triangles;
            public List<Point> ConvexHull { get; private set; }
            public double Volume { get; private set; }

            /// <summary>
            /// Used for the whole-mesh start and for merged results, both of which arrive with hull
            /// and volume already set.
            /// </summary>
            public Partition(List<int> triangles, double volume, List<Point> convexHull)
            {
                Triangles = triangles;
                Volume = volume;
                ConvexHull = convexHull;
            }

            /// <summary>
            /// Grid cells start here with no hull; CompletePartition fills it in later.
            /// </summary>
            public Partition()
            {
                Triangles = new List<int>();
            }

            public void AddTriangle(int triangle)
            {
                Triangles.Add(triangle);
            }

            public Partition Merge(Partition mergeableObject)
            {
                return Join(this, mergeableObject);
            }

            public double GetCost()
            {
                return Volume;
            }

            /// <summary>
            /// Does nothing when a hull is already present, so partitions built with hull data keep
            /// it and repeated calls do not recompute it.
            /// </summary>
            public void CompletePartition(List<int> faceIndices, List<Point> points)
            {
                if (ConvexHull != null)
                {
                    return;
                }

                Volume = ConcavityMeasure.MeasureConcavity(Triangles, faceIndices, points, out var convexHullPoints);
                ConvexHull = convexHullPoints;
            }
        }
    }
}
