using System;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Honeycomb.Sdk.v1_0.Adapter.Application
{
   /// <summary>
   /// Returns only a success flag, with no reason string, unlike the create and edit calls.
   /// </summary>
   public interface IApplicationCalibrate : IAdapterApplication, IAdapter
   {
      Task<Boolean> CalibrateProbe
      (
         IFileProbe i_FileProbe
         , CancellationToken? i_CancellationToken = null
         , IProgress <IProgressProvider> i_Progress = null
      );
   }

   /// <summary>
   /// Every call returns a success flag plus a reason string, following the same Tuple contract as
   /// Open.
   /// </summary>
   public interface IApplicationInspectionPlan : IAdapterApplication, IAdapter
   {
      /// <summary>
      /// The CAD file has no default here, so callers must always pass one explicitly.
      /// </summary>
      Task<Tuple<Boolean, String>> Create
      (
         IFileInspectionPlan i_File,
         IFileCAD i_CADFile,
         CancellationToken? i_CancellationToken = null,
         IProgress<IProgressProvider> i_Progress = null
      );

      /// <summary>
      /// Creates i_File using the existing plan i_From as its source, with the CAD file passed
      /// alongside.
      /// </summary>
      Task<Tuple<Boolean, String>> CreateFromInspectionPlan
      (
         IFileInspectionPlan i_File,
         IFileCAD i_CADFile,
         IFileInspectionPlan i_From,
         CancellationToken? i_CancellationToken = null,
         IProgress<IProgressProvider> i_Progress = null
      );

      /// <summary>
      /// Edits the plan without CAD data; use EditWithCad when a CAD model should be loaded too.
      /// </summary>
      Task<Tuple<Boolean, String>> Edit
      (
         IFileInspectionPlan i_File,
         CancellationToken? i_CancellationToken = null,
         IProgress<IProgressProvider> i_Progress = null
      );

      Task<Tuple<Boolean, String>> EditWithCad
      (
         IFileInspectionPlan i_File,
         IFileCAD i_CADFile,
         CancellationToken? i_CancellationToken = null,
         IProgress<IProgressProvider> i_Progress = null
      );
   }

   /// <summary>
   /// Offers the same create and edit contract as the inspection plan adapter, but for measurement
   /// routines.
   /// </summary>
   public interface IApplicationMeasurementRoutine : IAdapterApplication, IAdapter
   {
      /// <summary>
      /// Creates an empty routine; the variants below seed it from another routine, from CAD, or
      /// from a plan.
      /// </summary>
      Task<Tuple<Boolean, String>> Create
      (
         IFileMeasurementRoutine i_File,
         CancellationToken? i_CancellationToken = null,
         IProgress<IProgressProvider> i_Progress = null
      );


      /// <summary>
      /// The order of parameters differs from CreateFromInspectionPlan: here the source routine
      /// comes before the CAD file.
      /// </summary>
      Task<Tuple<Boolean, String>> CreateFromMeasurmentRoutine
      (
         IFileMeasurementRoutine i_File,
         IFileMeasurementRoutine i_FileFrom,
         IFileCAD i_CADFile,
         CancellationToken? i_CancellationToken = null,
         IProgress<IProgressProvider> i_Progress = null
      );


      Task<Tuple<Boolean, String>> CreateFromCad
      (
         IFileMeasurementRoutine i_File,
         IFileCAD i_CADFile,
         CancellationToken? i_CancellationToken = null,
         IProgress<IProgressProvider> i_Progress = null
      );

      /// <summary>
      /// Here the source plan comes before the CAD file, which is the reverse of the inspection
      /// plan adapter's overload.
      /// </summary>
      Task<Tuple<Boolean, String>> CreateFromInspectionPlan
      (
         IFileMeasurementRoutine i_File,
         IFileInspectionPlan i_From,
         IFileCAD i_CADFile,
         CancellationToken? i_CancellationToken = null,
         IProgress<IProgressProvider> i_Progress = null
      );

      Task<Tuple<Boolean, String>> Edit
      (
         IFileMeasurementRoutine i_File,
         CancellationToken? i_CancellationToken = null,
         IProgress<IProgressProvider> i_Progress = null
      );

      Task<Tuple<Boolean, String>> EditWithCad
      (
         IFileMeasurementRoutine i_File,
         IFileCAD i_CADFile,
         CancellationToken? i_CancellationToken = null,
         IProgress<IProgressProvider> i_Progress = null
      );
   }

   /// <summary>
   /// This interface extend application operation and provide method for forcing manual hits
   /// </summary>
   public interface IAllowForceManualHits : IApplicationExecutableExtendedControl, IApplicationExecutable, IAdapterApplication, IAdapter
   {
      /// <summary>
      /// Only available on adapters that also support step control (Back, Next, Skip), because of
      /// the interface inheritance.
      /// </summary>
      Task ForceManualHit(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
   }

   /// <summary>
   /// This interface define the application as automation server host, it's up to the implementation of the host in what way it will be hooked with Honeycomb infra
   /// </summary>
   public interface IApplicationAutomationHost : IAdapterApplication, IAdapter
   {
      /// <summary>
      /// Test if the automation server live or dead. Dead automation server should be terminated and restarted
      /// </summary>
      Boolean IsActive { get; }

      /// <summary>
      /// Name and version describe the automation server that AutomationServer hands out.
      /// </summary>
      String AutomationServerName { get; }

      String AutomationServerVersion { get; }

      /// <summary>
      /// Typed as Object, so callers must cast it to the type the automation server actually
      /// exposes.
      /// </summary>
      Object AutomationServer { get; }
   }

   /// <summary>
   /// The infra interface extension to detect a name and auxiliary files that are associated with a specified file and append them to the file node.
   /// </summary>
   /// <seealso cref="Honeycomb.Sdk.v1_0.Adapter.Application.IAdapterApplication" />
   public interface IApplicationAuxiliaryFiles : IAdapterApplication, IAdapter
   {
      /// <summary>
      /// Detect if there are any associated auxiliary files
      /// </summary>
      /// <param name="i_File">File node containing the referenced file</param>
      /// <param name="i_CancellationToken">Optional. The common cancellation token for .NET framework. This token affects only the current operation.</param>
      /// <param name="i_Progress">Optional. The progress to report activity result and progress of the current operation.</param>
      Task<Boolean> DetectAndAppendAuxiliaryFiles
      (
         IFile i_File,
         CancellationToken? i_CancellationToken = null,
         IProgress<IProgressProvider> i_Progress = null
      );
   }

   /// <summary>
   /// The infra interface extension to detect an application-specific name that is associated with files of a file.
   /// </summary>
   /// <seealso cref="Honeycomb.Sdk.v1_0.Adapter.Application.IAdapterApplication" />
   public interface IApplicationAuxiliaryName : IAdapterApplication, IAdapter
   {
      /// <summary>
      /// Detect a name that is associated with the auxiliary files
      /// </summary>
      /// <param name="i_File">File node containing the referenced file</param>
      /// <param name="i_CancellationToken">Optional. The common cancellation token for .NET framework. This token affects only the current operation.</param>
      /// <param name="i_Progress">Optional. The progress to report activity result and progress of the current operation.</param>
      /// <returns>Auxiliary name</returns>
      Task<String> DetectName
      (
         IFile i_File
         , CancellationToken? i_CancellationToken = null
         , IProgress<IProgressProvider> i_Progress = null
      );
   }

   /// <summary>
   /// Steps within a running execution; these calls are meaningful only while an execution is in
   /// progress.
   /// </summary>
   public interface IApplicationExecutableExtendedControl: IApplicationExecutable, IAdapterApplication, IAdapter
   {
      Task Back(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

      Task Next(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

      Task Skip(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
   }

   /// <summary>
   /// The infra interface extension to check if a specified file type is supported by the application adapter
   /// </summary>
   /// <seealso cref="Honeycomb.Sdk.v1_0.Adapter.Application.IAdapterApplication" />
   public interface IApplicationFileSupported : IAdapterApplication, IAdapter
   {
      /// <summary>
      /// Determines whether the application supports the file type of a specified file
      /// </summary>
      /// <param name="i_File">File node containing the referenced file</param>
      /// <returns>If file is supported</returns>
      Boolean IsFileTypeSupported(IFile i_File);
   }
}
