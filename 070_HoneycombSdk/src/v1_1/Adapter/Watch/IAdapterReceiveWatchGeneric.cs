/*
 * Receiving watch adapter that accepts payloads of one EventArgsWatchBase type asynchronously. The
 * cancellation token is required here, unlike the optional tokens elsewhere in these interfaces,
 * while progress stays optional. Because the in modifier makes T contravariant, an adapter for a
 * base args type can stand in where one for a derived type is expected.
 */
using System;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_1.Adapter.Watch.EventArgs;

namespace Honeycomb.Sdk.v1_1.Adapter.Watch
{
    public interface IAdapterReceiveWatchGeneric<in T> : IAdapterReceiveWatch where T : EventArgsWatchBase
    {
        #region Methods
        Task WatchReceivePayload(T i_Payload, CancellationToken i_CancellationToken,
            IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
