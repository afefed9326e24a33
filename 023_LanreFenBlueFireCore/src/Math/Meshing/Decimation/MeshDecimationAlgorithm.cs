using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.Meshing.Decimation
{
    /// <summary>
    /// A mesh decimation: Initialize with a mesh, DecimateMesh by a share of triangles, ToMesh for the result.
    /// </summary>
    public abstract class MeshDecimationAlgorithm
    {
        public abstract void Initialize(IMesh decimationMesh);

        public abstract void DecimateMesh(double targetTrianglePercentageReduction);

        public abstract IMesh ToMesh();
    }
}
