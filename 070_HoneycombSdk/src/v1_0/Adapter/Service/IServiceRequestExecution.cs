/*
 * Service adapter that requests execution of a node and asynchronously returns an ExecutionStates
 * value. Unlike the CRUD calls, it takes no security tokens; the cancellation and progress
 * arguments are optional.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application.Execution;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

using System;
using System.Threading;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Service
{
    public interface IServiceRequestExecution : IAdapterService
    {
        #region Methods


        Task<ExecutionStates> RequestExecution(INode i_ExecuteObjects, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
