using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Interfaces
{
    /// <summary>
    /// Splits a mesh into approximately convex parts.
    /// </summary>
    public interface IApproximateConvexPartitioning
    {
        List<IMesh> PartitionMesh();
    }
}
