/*
 * Exposes whether the host application runs in operator mode as a read-only flag.
 */
#region using
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationIsOperatorMode : IHostApplication
    {
        bool HostApplicationIsOperatorMode { get; }
    }
}
