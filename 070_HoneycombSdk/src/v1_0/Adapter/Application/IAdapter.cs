using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0.Adapter.Application.Execution;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Honeycomb.Sdk.v1_0.Adapter.Application
{
   /// <summary>
   /// This delegate is dedicated for file events. These events carry a file node with them
   /// </summary>
   /// <param name="i_Sender">Must be <see cref="IAdapter"/></param>
   /// <param name="i_File">The node of the file the event is raised per</param>
   public delegate void AdapterFileHandler(IAdapterApplication i_Sender, IFile i_File);

   /// <summary>
   /// The infra interface for the application adapter
   /// </summary>
   /// <seealso cref="Honeycomb.Sdk.v1_0.IAdapter" />
   public interface IAdapterApplication : IAdapter
   {
      /// <summary>
      /// Gets the name of the system supported by the plugin.
      /// </summary>
      /// <value>
      /// The supported application or system name.
      /// </value>
      String Name { get; }

      /// <summary>
      /// Gets the supported file types.
      /// </summary>
      /// <value>
      /// The supported file types.
      /// </value>
      IList<String> SupportedFileTypes { get; }
   }

   /// <summary>
   /// The infra interface extension for the initialize operation.
   /// </summary>
   /// <seealso cref="Honeycomb.Sdk.v1_0.Adapter.Application.IAdapterApplication" />
   public interface IAdapterInitialize : IAdapterApplication, IAdapter
   {
      /// <summary>
      /// Adapter application initialization operation.
      /// </summary>
      /// <param name="i_CancellationToken">Optional. The common cancellation token for .NET framework. This token affects only the current operation.</param>
      /// <param name="i_Progress">Optional. The progress to report activity result and progress of the current operation.</param>
      Task Initialize(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
   }

   /// <summary>
   /// The infra interface extension for the terminate operation.
   /// </summary>
   /// <seealso cref="Honeycomb.Sdk.v1_0.Adapter.Application.IAdapterApplication" />
   public interface IAdapterTerminate : IAdapterApplication, IAdapter
   {
      /// <summary>
      /// Adapter application terminate operation.
      /// </summary>
      /// <param name="i_CancellationToken">Optional. The common cancellation token for .NET framework. This token affects only the current operation.</param>
      /// <param name="i_Progress">Optional. The progress to report activity result and progress of the current operation.</param>
      Task Terminate(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
   }

   /// <summary>
   /// The infra interface extension to check whether the application adapter can be terminated or not.
   /// </summary>
   /// <seealso cref="Honeycomb.Sdk.v1_0.Adapter.Application.IAdapterApplication" />
   public interface IAdapterCanTerminate : IAdapterApplication, IAdapter
   {
      /// <summary>
      /// Determines whether the application adapter can terminate or not
      /// </summary>
      /// <returns>
      /// A <see cref="T:System.Tuple`2"/> object in which the first Item is a boolean and set to True if the adapter can be terminated or set to False otherwise.
      /// The second item is a string that provides an optional reasoning for the returned result.
      /// </returns>
      Tuple<Boolean, String> CanTerminate();
   }

   /// <summary>
   /// The infra interface extension to start executing a file that is displayed in an embedded container by the specified application adapter.
   /// </summary>
   /// <seealso cref="Honeycomb.Sdk.v1_0.Adapter.Application.IAdapterApplication" />
   public interface IApplicationExecutable : IAdapterApplication, IAdapter
   {
      /// <summary>
      /// Implementation of the command IAdapterApplication.StartExecute
      /// </summary>
      /// <param name="i_CancellationToken">Optional. The common cancellation token for .NET framework. This token affects only the current operation.</param>
      /// <param name="i_Progress">Optional. The progress to report activity result and progress of the current operation.</param>
      Task<Tuple<Boolean, ExecutionResult>> StartExecute(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

      /// <summary>
      /// Implementation of IAdapterApplication.StopExecute
      /// </summary>
      /// <param name="i_CancellationToken">Optional. The common cancellation token for .NET framework. This token affects only the current operation</param>
      /// <param name="i_Progress">Optional. The progress to report activity result and progress of the current operation</param>
      [Obsolete("StopExecute is deprecated. It would be better to stop execution through the StartExecute(CancellationToken).")]
      Task StopExecute(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
   }

   /// <summary>
   /// This interface provide operations that are relevant while the execution of the file is paused
   /// </summary>
   /// <seealso cref="Honeycomb.Sdk.v1_0.Adapter.Application.IApplicationExecutable" />
   public interface IApplicationExecutableCanPause : IApplicationExecutable, IAdapterApplication, IAdapter
   {
      /// <summary>
      /// Adapter application pause operation.
      /// </summary>
      /// <param name="i_CancellationToken">Optional. The common cancellation token for .NET framework. This token affects only the current operation.</param>
      /// <param name="i_Progress">Optional. The progress to report activity result and progress of the current operation.</param>
      Task Pause(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

      /// <summary>
      /// Adapter application resume operation.
      /// </summary>
      /// <param name="i_CancellationToken">Optional. The common cancellation token for .NET framework. This token affects only the current operation.</param>
      /// <param name="i_Progress">Optional. The progress to report activity result and progress of the current operation.</param>
      Task Resume(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
   }

   /// <summary>
   /// Unit of work handed over for a run: the file, the service it came from, and the current state
   /// of the run.
   /// </summary>
   public interface IExecutionPayload
   {
      IFile File { get; set; }

      IAdapterService Service { get; set; }

      ExecutionStates ExecutionState { get; set; }
   }

   /// <summary>
   /// Adds extra files to the single payload File; AddPayloadFile is the way to grow the Files
   /// list.
   /// </summary>
   public interface IExecutionPayloads: IExecutionPayload
   {
      IList<IFile> Files { get; }

      void AddPayloadFile(IFile i_File);
   }

   /// <summary>
   /// When AutoSubmitReport is true, the run's report is submitted without waiting for a separate
   /// step.
   /// </summary>
   public interface IExecutionPayloadReporting : IExecutionPayload
   {
      Boolean AutoSubmitReport { get; set; }
   }

   /// <summary>
   /// Text the host can show for this payload in place of the file name.
   /// </summary>
   public interface IExecutionPayloadDescription : IExecutionPayload
   {
      String DisplayString { get; set; }
   }
}
