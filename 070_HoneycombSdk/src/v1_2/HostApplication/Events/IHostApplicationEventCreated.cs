/*
 * Host application event raised when a file is created; handlers receive the sender and the
 * created file.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication.Events
{
    public delegate void HostApplicationCreateHandler(IHostApplication i_Sender, IFile i_File);

    public interface IHostApplicationEventCreated : IHostApplicationEvent
    {
        event HostApplicationCreateHandler OnHostApplicationEventCreated;
    }
}
