/*
 * Remote file node that adds Purge, an asynchronous call returning a bool, alongside the Download
 * it inherits; cancellation and progress are optional.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

using System;
using System.Threading;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    public interface IFileRemoteCleanable : IFileRemote
    {
        #region Methods

        Task<bool> Purge(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
