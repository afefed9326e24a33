/*
 * Service adapter that checks synchronously whether the given security tokens allow a permission
 * and returns a bool; the cancellation and progress arguments are optional and default to null.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;

using System;
using System.Collections.Generic;
using System.Threading;

namespace Honeycomb.Sdk.v1_0.Adapter.Service
{
    public interface IServiceSecurity : IAdapterService
    {
        #region Methods

        bool IsAllowableActivity(IList<ISecurityToken> i_SecurityTokens, IPermission i_Permission, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
