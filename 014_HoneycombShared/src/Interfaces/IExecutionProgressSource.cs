/*
 * Exposes the progress handler and cancellation source of the current execution, and declares a
 * delegate that carries a status with its details.
 */
using System;
using System.Threading;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

namespace Honeycomb.Shared.Interfaces
{
    public interface IExecutionProgressSource
    {
        Progress<IProgressProvider> CurrentProgressHandler { get; }
        CancellationTokenSource CurrentCancellationTokenSource { get; }
    }

    public delegate void UpdatedStatusDelegate(string Status, string Details);
}
