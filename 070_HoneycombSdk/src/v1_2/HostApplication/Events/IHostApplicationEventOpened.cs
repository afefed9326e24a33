/*
 * Host application event raised when a file is opened; handlers receive the sender and the opened
 * file.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication.Events
{
    public delegate void HostApplicationOpenHandler(IHostApplication i_Sender, IFile i_File);

    public interface IHostApplicationEventOpened : IHostApplicationEvent
    {
        event HostApplicationOpenHandler OnHostApplicationEventOpened;
    }
}
