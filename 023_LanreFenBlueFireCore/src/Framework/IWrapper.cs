/*
 * Exposes a wrapped Inner value; T is covariant, so an IWrapper of a derived reference type
 * converts to an IWrapper of its base type.
 */
namespace LanreFen.BlueFire.Core.Framework
{
    public interface IWrapper<out T>
    {
        T Inner { get; }
    }
}
