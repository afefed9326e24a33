/*
 * Triangle over three shared nodes that adds itself to each node's adjacency list when built and
 * caches its unit normal and area from the nodes' current positions; Update must be called again
 * for these to follow moved nodes.
 */
namespace LanreFen.BlueFire.Core.Math.Meshing.Inflation
{
    internal class InflationTriangle
    {
        private readonly string _name;

        public InflationTriangle(InflationNode nodeA, InflationNode nodeB, InflationNode nodeC, string name)
        {
            _name = name;
            nodeA.Adjacents.Add(this);
            nodeB.Adjacents.Add(this);
            nodeC.Adjacents.Add(this);

            Nodes = new [] { nodeA, nodeB, nodeC };
            Update();
        }

        public double Area { get; private set; }

        public NormalVector Normal { get; private set; }

        public InflationNode[] Nodes { get; }

        public void Update()
        {
            // The normal comes from (B - A) x (C - B), so its side follows the winding order; for
            // A(0,0,0), B(1,0,0), C(1,1,0) the cross product is (0,0,1), giving normal +Z and area
            // 0.5.
            var dirA = Nodes[1].Point - Nodes[0].Point;
            var dirB = Nodes[2].Point - Nodes[1].Point;

            var dir = dirA.CrossP(dirB);

            Normal = dir.ToNormal();
            Area = dir.Length * 0.5;
        }
        /// <inheritdoc />
        #region ToString

        public override string ToString()
        {
            return $"{_name}, Area: {Area}";
        }

        #endregion
    }
}
