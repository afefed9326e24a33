/*
 * Node that asynchronously returns its execution payloads of a caller-chosen type derived from
 * IExecutionPayload, given a list of security tokens. The cancellation token and progress reporter
 * are optional. Because the result is typed IList<T>, callers need no cast.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_1.Adapter.Service.Nodes
{
    public interface IContainsExecutionPayload : INode
    {
        #region Methods

        Task<IList<T>> GetExecutionPayloads<T>(IList<ISecurityToken> i_SecurityTokens, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null) where T : IExecutionPayload;

        #endregion
    }
}
