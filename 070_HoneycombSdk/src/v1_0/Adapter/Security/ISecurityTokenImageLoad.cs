/*
 * Takes security tokens and a node that has a thumbnail and asynchronously returns a bool, with
 * optional cancellation and progress. Its signature matches IServiceThumbnailLoad.ThumbnailLoad
 * apart from the method name.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Security
{
    public interface ISecurityTokenImageLoad
    {
        #region Methods

        Task<bool> TokenImageLoad(IList<ISecurityToken> i_SecurityTokens, IHasThumbnail i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
