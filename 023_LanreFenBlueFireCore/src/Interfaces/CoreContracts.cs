using System;
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Interfaces
{
    /// <summary>
    /// A set of joint values with units (internal, external or all joints of a target).
    /// </summary>
    public interface IJointUnitSet : IList<IUnitValue>
    {
    }

    public interface ILuDecomposition : IMatrixDecomposition
    {
    }

    public interface ICholeskyDecomposition : IMatrixDecomposition
    {
    }
}

namespace LanreFen.BlueFire.Core.Interfaces.Settings
{
    /// <summary>
    /// Marker of every settings object that travels as a settings-changed event.
    /// </summary>
    public interface IBaseSettings
    {
    }

    /// <summary>
    /// Settings of a sensor tool.
    /// </summary>
    public interface IToolSettings
    {
    }

    public interface ISimSettings
    {
    }
}

namespace LanreFen.BlueFire.Core.Data.Motion
{
    /// <summary>
    /// Common base of joint and linear motion parameters.
    /// </summary>
    public interface IMotionParameters
    {
    }
}

namespace LanreFen.BlueFire.Core.Data.Measurements
{
    /// <summary>
    /// Settings of one measurement (probing or scanning); a copy is taken with Clone.
    /// </summary>
    public interface IMeasurementSettings : ICloneable
    {
    }
}

namespace LanreFen.BlueFire.Core.Threading
{
    public interface IBfParallelProcessing
    {
        int GetNumComputationThreads();
        int GetNumProcessors();
    }
}

namespace LanreFen.BlueFire.Core.Math.Voxelization
{
    /// <summary>
    /// Anything with a position that a voxel space can file into a cell.
    /// </summary>
    public interface IVoxelObject
    {
        double X { get; }
        double Y { get; }
        double Z { get; }
    }
}

namespace LanreFen.BlueFire.Core.Math.Graph
{
    /// <summary>
    /// A graph node value that two nodes can be merged into, with the cost of the result.
    /// </summary>
    public interface IMergeableObject<T>
    {
        T Merge(T mergeableObject);

        double GetCost();
    }
}

namespace LanreFen.BlueFire.Core.Math.Filtering
{
    /// <summary>
    /// How a moving window is filled where it runs past either end of the data.
    /// </summary>
    public enum BoundaryOption
    {
        PadWithZeros,
        Mirror
    }
}

namespace LanreFen.BlueFire.Core.Math.Solver
{
    /// <summary>
    /// Finite-difference scheme of a numeric derivative.
    /// </summary>
    public enum DifferentiationMethod
    {
        Forward,
        CenteredTwo,
        CenteredFive
    }
}
