using System;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Events
{
    /// <summary>
    /// Base for timed audit events. Each instance is one occurrence, with a fresh Guid assigned
    /// when it is built.
    /// </summary>
    public abstract class AssetEventBase
    {
        public String UID { get; set; }

        public AssetEventBase()
        {
            // A new UID per instance lets the host pair each Begin with its End.
            this.UID = Guid.NewGuid().ToString();
        }

        /// <summary>
        /// Closes the occurrence that Begin opened; the interval between the two calls is what gets
        /// measured.
        /// </summary>
        public abstract void End(System.Threading.CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
    }

    /// <summary>
    /// Team and automation interface
    /// Event that must be triggered when the user is logged in the asset.
    /// This event measure user auditing and occupation from login to logout
    /// </summary>
    public abstract class UserLoginEvent : AssetEventBase
    {

        /// <summary>
        /// Begin the audit event. Must be closed by End when the user is logged out.
        /// </summary>
        /// <param name="i_SourceName">Event source, probably platform name and version</param>
        /// <param name="i_CancellationToken">CancellationToken</param>
        /// <param name="i_Progress">Progress of the message</param>
        public abstract void Begin(String i_SourceName, System.Threading.CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        /// <summary>
        /// NotifyAlive the audit event. Must be closed by End when the user is logged out.
        /// </summary>
        public abstract void NotifyAlive(System.Threading.CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
    }

    /// <summary>
    /// Event that must be triggered when the user and probe are using the scanner to do a general purpose task - not connected with any measurements.
    /// This event measure time of general, not measurement-related using, but time is count only when user and probe occupied and
    /// not idle more than caring threshold (for example, probe after simple operation)
    /// </summary>
    public abstract class GeneralUsingEvent : AssetEventBase
    {
        /// <summary>
        /// Begin using event
        /// </summary>
        /// <param name="i_UserLogin">Associated user login event</param>
        /// <param name="i_UsingPurpose">For example, a manual hit or a free scan of an object</param>
        /// <param name="i_CancellationToken">CancellationToken</param>
        /// <param name="i_Progress">Progress of the message</param>
        public abstract void Begin(UserLoginEvent i_UserLogin, String i_UsingPurpose, System.Threading.CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
    }

    /// <summary>
    /// Event that must be triggered when the user is using the scanner to do measurements
    /// This event measure time of measuring.
    /// </summary>
    public abstract class ExecutionEvent : AssetEventBase
    {
        /// <summary>
        /// Begin the execution event.
        /// </summary>
        /// <param name="i_UserLogin">Associated user login event</param>
        /// <param name="i_Routine">Measurement routine</param>
        /// <param name="i_CancellationToken">CancellationToken</param>
        /// <param name="i_Progress">Progress of the message</param>
        public abstract void Begin(UserLoginEvent i_UserLogin, Service.Nodes.IFileMeasurementRoutine i_Routine, System.Threading.CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
        /// <summary>
        /// Variant of Begin that takes only a routine name, for a routine that has no file node.
        /// </summary>
        public abstract void BeginLocal(UserLoginEvent i_UserLogin, String i_RoutineName, System.Threading.CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        /// <summary>
        /// Post-end reporting call
        /// </summary>
        /// <param name="i_ReportFile">Path to report file</param>
        /// <param name="i_NegativeToleranceCount">Number of measured dimensions of given measurement</param>
        /// <param name="i_PositiveToleranceCount">Number of measured dimensions of given measurement</param>
        /// <param name="i_InToleranceCount">Number of measured dimensions of given measurement</param>
        /// <param name="i_CancellationToken">CancellationToken</param>
        /// <param name="i_Progress">Progress of the message</param>
        public abstract void SendReport(String i_ReportFile, String i_NegativeToleranceCount, String i_PositiveToleranceCount, String i_InToleranceCount, System.Threading.CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
    }

    /// <summary>
    /// Event that must be triggered when when the probe is idle in the middle of an execution. This event will automatically end when the execution ends
    /// This event measure time between measuring - so time between exeution start and execution end subtracted by time of all idle events.
    /// </summary>
    public abstract class ExecutionIdleEvent : AssetEventBase
    {
        /// <summary>
        /// Begin the idle event. End will automatically call when the related execution event ends.
        /// </summary>
        /// <param name="i_Execution">Associated execution event</param>
        /// <param name="i_CancellationToken">CancellationToken</param>
        /// <param name="i_Progress">Progress of the message</param>
        public abstract void Begin(ExecutionEvent i_Execution, System.Threading.CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
    }

    /// <summary>
    /// Event that should be triggered whenever a maintenance tasks or login of maintenance user occure
    /// This event measures the maintainence time.
    /// </summary>
    public abstract class MachineLoginEvent : AssetEventBase
    {
        /// <summary>
        /// Begin the login machine event.
        /// </summary>
        /// <param name="i_UserLogin">Associated user login event</param>
        /// <param name="i_CancellationToken">CancellationToken</param>
        /// <param name="i_Progress">Progress of the message</param>
        public abstract void Begin(UserLoginEvent i_UserLogin, System.Threading.CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
    }

    /// <summary>
    /// Event that should be triggered whenever a maintenance tasks or login of maintenance user occure
    /// This event measures the maintainence time.
    /// </summary>
    public abstract class MaintenanceEvent : AssetEventBase
    {
        /// <summary>
        /// Begin the maintenance event.
        /// </summary>
        /// <param name="i_UserLogin">Associated user login event</param>
        /// <param name="i_Message">Describe the purpose of site visit</param>
        /// <param name="i_CancellationToken">CancellationToken</param>
        /// <param name="i_Progress">Progress of the message</param>
        public abstract void Begin(UserLoginEvent i_UserLogin, String i_Message, System.Threading.CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
    }

    /// <summary>
    /// General Exception.
    /// The candidate that you are integrating should better avoid these by pre-end verification call of all predefined pre-reqs (including Service Version, Platform Version, etc )
    /// </summary>
    public abstract class GeneralExceptionEvent : AssetEventBase
    {
        /// <summary>
        /// Begin the general exception.
        /// </summary>
        /// <param name="i_UserLogin">Reported user</param>
        /// <param name="i_ExceptionMessage">Exception Message</param>
        /// <param name="i_CancellationToken">CancellationToken</param>
        /// <param name="i_Progress">Progress of the message</param>
        public abstract void Begin(UserLoginEvent i_UserLogin, String i_ExceptionMessage, System.Threading.CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
    }

    /// <summary>
    /// Post-execution Exception.
    /// The candidate that you are integrating should better avoid these by pre-end verification call of all predefined pre-reqs (including Service Version, Platform Version, etc )
    /// </summary>
    public abstract class ExecutionExceptionEvent : AssetEventBase
    {
        /// <summary>
        /// Begin the execution exception.
        /// </summary>
        /// <param name="i_Execution">Reported execution</param>
        /// <param name="i_ExceptionMessage">Exception Message</param>
        /// <param name="i_CancellationToken">CancellationToken</param>
        /// <param name="i_Progress">Progress of the message</param>
        public abstract void Begin(ExecutionEvent i_Execution, String i_ExceptionMessage, System.Threading.CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
    }
}
