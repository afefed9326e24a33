/*
 * Lets a host application open a routine file. The call returns void, and its cancellation token
 * and progress reporter are optional and default to null.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using System;
using System.Threading;
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationOpen: IHostApplication
    {
        void Open(IFile i_File,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null);
    }
}
