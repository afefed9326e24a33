/*
 * Exposes whether the host application is busy as a read-only flag.
 */
#region using
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationIsBusy : IHostApplication
    {
        bool HostApplicationIsBusy { get; }
    }
}
