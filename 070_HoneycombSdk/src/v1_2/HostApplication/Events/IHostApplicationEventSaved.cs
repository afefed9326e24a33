/*
 * Host application event raised when a file is saved; handlers receive the sender and the saved
 * file.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication.Events
{
    public delegate void HostApplicationSaveHandler(IHostApplication i_Sender, IFile i_File);

    public interface IHostApplicationEventSaved : IHostApplicationEvent
    {
        event HostApplicationSaveHandler OnHostApplicationEventSaved;
    }
}
