/*
 * Host application event raised when a file closes. Handlers receive the sender, the closed file
 * and a flag saying whether it was saved.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication.Events
{
    public delegate void HostApplicationCloseHandler(IHostApplication i_Sender, IFile i_File, bool i_Saved);

    public interface IHostApplicationEventClosed : IHostApplicationEvent
    {
        event HostApplicationCloseHandler OnHostApplicationEventClosed;
    }
}
