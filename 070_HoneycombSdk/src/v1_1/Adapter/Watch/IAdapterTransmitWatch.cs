/*
 * Transmitting watch adapter with an asynchronous Start that takes optional progress and a
 * synchronous Stop, plus events named for activation and deactivation.
 */
using System;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

namespace Honeycomb.Sdk.v1_1.Adapter.Watch
{
    public interface IAdapterTransmitWatch : IAdapter
    {
        event System.EventHandler WatchActivated;
        event System.EventHandler WatchDeactivated;

        #region Methods
        Task Start(IProgress<IProgressProvider> i_Progress = null);

        void Stop();

        #endregion
    }
}
