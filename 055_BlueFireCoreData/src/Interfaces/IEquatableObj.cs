namespace LanreFen.BlueFire.Core.Math.Interfaces
{
    /// <summary>
    /// Value equality with another object of the same type (tolerant for doubles where the
    /// implementer says so).
    /// </summary>
    public interface IEquatableObj<in T>
    {
        bool Equals(T obj);
    }
}
