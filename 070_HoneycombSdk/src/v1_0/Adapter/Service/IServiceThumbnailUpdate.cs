/*
 * Takes security tokens, a node and the full file name of an image and asynchronously returns a
 * bool. Unlike ThumbnailLoad, it accepts any INode rather than an IHasThumbnail.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Service
{
    public interface IServiceThumbnailUpdate
    {
        #region Methods

        Task<bool> UpdateThumbnail(IList<ISecurityToken> i_SecurityTokens, INode i_Node, string i_ImageFullFilename, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
