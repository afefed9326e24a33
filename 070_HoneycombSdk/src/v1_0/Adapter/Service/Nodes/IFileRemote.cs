/*
 * File node with an asynchronous Download that returns a bool, taking optional cancellation and
 * progress.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using System;
using System.Threading;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    public interface IFileRemote : IFile
    {
        #region Methods

        Task<bool> Download(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
