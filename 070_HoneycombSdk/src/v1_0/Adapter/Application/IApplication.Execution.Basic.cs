using System;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Application.SafePosition;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Honeycomb.Sdk.v1_0.Adapter.Application
{
   /// <summary>
   /// The infra interface extension to open a channel with CAD related artifacts.
   /// </summary>
   /// <seealso cref="Honeycomb.Sdk.v1_0.Adapter.Application.IAdapterApplication" />
   public interface IApplicationBasic : IAdapterApplication, IAdapter
   {
      /// <summary>
      /// Open file associated with the application
      /// </summary>
      /// <param name="i_File">File node containing the referenced file</param>
      /// <param name="i_CADFile">[Optional] File node containing the referenced CAD data</param>
      /// <param name="i_CancellationToken">Optional. The common cancellation token for .NET framework. This token affects only the current operation.</param>
      /// <param name="i_Progress">Optional. The progress to report activity result and progress of the current operation.</param>
      /// <returns>Tuple of bool indicating whether opening the file succeeded and reasoning as string </returns>
      Task<Tuple<Boolean, String>> Open
      (
         IFile i_File,
         IFileCAD i_CADFile = null,
         CancellationToken? i_CancellationToken = null,
         IProgress<IProgressProvider> i_Progress = null
      );

      /// <summary>
      /// Adapter application close operation.
      /// </summary>
      /// <param name="i_CancellationToken">Optional. The common cancellation token for .NET framework. This token affects only the current operation.</param>
      /// <param name="i_Progress">Optional. The progress to report activity result and progress of the current operation.</param>
      Task Close(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

      /// <summary>
      /// Occurs when the file is closed.
      /// </summary>
      event AdapterFileHandler Closed;
   }

   /// <summary>
   /// The infra definitions for the application's 'Execution' functionality that moves to a safe position.
   /// </summary>
   public interface IApplicationSafePosition
   {
      /// <summary>
      /// The safe position is optional; a null value leaves the choice of position to the
      /// implementation.
      /// </summary>
      Task<Tuple<Boolean, ExecutionResult>> ExecuteSafePosition
      (
         ISafePosition i_SafePosition = null
         ,CancellationToken? i_CancellationToken = null
         ,IProgress<IProgressProvider> i_Progress = null
      );
   }
}
