namespace Honeycomb.Sdk.v1_0.Adapter.Application.SafePosition
{
    /// <summary>
    /// A safe position the machine moves to.
    /// </summary>
    public interface ISafePosition
    {
    }
}
