/*
 * Online variant of opening a routine file. It returns void, and its cancellation token and
 * progress reporter are optional and default to null.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using System;
using System.Threading;
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationOpenOnline : IHostApplication
    {
        void OpenOnline(IFile i_File,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null);
    }
}
