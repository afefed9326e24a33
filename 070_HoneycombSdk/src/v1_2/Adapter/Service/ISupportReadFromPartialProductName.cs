/*
 * Extends a CRUDable service with an asynchronous read that returns a list of nodes for a partial
 * product name. It takes the caller's security tokens, and its cancellation token and progress
 * reporter are optional and default to null.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using System;
using System.Collections;
using System.Collections.Generic;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using System.Threading;
using System.Threading.Tasks;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Service
{
    public interface ISupportReadFromPartialProductName : IServiceCRUDable
    {
        Task<IList<INode>> ReadFromPartialProductName(IList<ISecurityToken> i_SecurityTokens, string i_PartialProductName, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
    }
}
