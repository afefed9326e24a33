/*
 * Contract for choosing among several candidates. One method picks an adapter application of type
 * T to handle a file from a set of adapters. The other decides whether a permission is allowed,
 * given several service security providers. Both methods accept an optional cancellation token and
 * an optional progress reporter.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using Cannoli.UnityBootstrap;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Honeycomb.Shared
{
    [Unity(Type = UnityType.Interface)]
    public interface IMultipleServiceResolution
    {
        Task<Tuple<bool, T>> ResolveAdapter<T>(IEnumerable<IAdapterApplication> i_Adapters,
            IFile i_File,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null) where T : IAdapterApplication;
        bool IsAllowableActivity(IEnumerable<IServiceSecurity> i_ServiceSecurities,
            IPermission i_Permission,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null);
    }
}
