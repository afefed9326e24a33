/*
 * Exposes whether the host application runs in protected mode as a read-only flag.
 */
#region using
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationIsProtectedMode : IHostApplication
    {
        bool HostApplicationIsProtectedMode { get; }
    }
}
