/*
 * Service adapter that returns an asset event of a caller-chosen type derived from AssetEventBase,
 * given security tokens. The call is synchronous, and the cancellation and progress arguments are
 * optional.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service.Events;

using System;
using System.Collections.Generic;
using System.Threading;

namespace Honeycomb.Sdk.v1_0.Adapter.Service
{
    public interface IServiceAssetEvents : IAdapterService
    {
        #region Methods

        T GetAssetEvent<T>(
            IList<ISecurityToken> i_SecurityTokens, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
            where T : AssetEventBase;
        #endregion
    }
}
