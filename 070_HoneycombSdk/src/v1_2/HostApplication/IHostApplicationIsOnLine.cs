/*
 * Exposes whether the host application is online as a read-only flag.
 */
#region using
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationIsOnLine : IHostApplication
    {
        bool HostApplicationIsOnLine { get; }
    }
}
