/*
 * Host application event raised with the sending host and a flag telling handlers whether the host
 * is busy.
 */
#region using
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication.Events
{
    public delegate void HostApplicationBusyHandler(IHostApplication i_Sender, bool i_IsBusy);

    public interface IHostApplicationEventBusy : IHostApplicationEvent
    {
        event HostApplicationBusyHandler OnHostApplicationEventBusy;
    }
}
