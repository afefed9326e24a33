namespace BlueFire.Core.Data.Interfaces
{
    /// <summary>
    /// A primitive with a defining point (centre or origin).
    /// </summary>
    public interface IPointPrimitive
    {
    }

    /// <summary>
    /// A primitive with an axis or normal direction.
    /// </summary>
    public interface IAxisPrimitive
    {
    }

    /// <summary>
    /// A primitive lying in a plane.
    /// </summary>
    public interface IPlanarPrimitive
    {
    }

    /// <summary>
    /// An item that motion planning takes into account.
    /// </summary>
    public interface IRelevantForPlanning
    {
    }
}
