/*
 * Extends the progress provider with three report shapes: an exception message with a numeric id,
 * paused and executing flags, and a computer-controlled device flag.
 */
using System;
using Honeycomb.Sdk.v1_0.Adapter.Service.Graph;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes.Service;

namespace Honeycomb.Sdk.v1_0.Adapter.Application.Progress.Extensions
{
    public interface IProgressExecutionException : IProgressProvider
    {
        String ExceptionMessage { get; set; }
        Int32 ExceptionId { get; set; }
    }

    public interface IProgressExecution : IProgressProvider
    {
        /// <summary>
        /// The two flags are separate setters, so nothing here stops both from being true at once.
        /// </summary>
        Boolean IsPaused { get; set; }
        Boolean IsExecuting { get; set; }
    }

    public interface IProgressDeviceComputerControlled : IProgressProvider
    {
        Boolean IsDeviceComputerControlled { get; set; }
    }
}
