/*
 * Simple implementations of the start page interfaces for the favorites tests. The container keeps
 * one plain list of adapters and derives every typed list from it with OfType; the telemetry
 * client records event names only and runs any wrapped action straight away; a file-backed routine
 * node pairs with a service that can only look nodes up by path. ReadFromUniqueIdentifier gives a
 * new node while the file exists and null once it is gone, which is how a favourite with a deleted
 * file can be told apart.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Notification;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_2.Analytics;

namespace Honeycomb.Tests
{
    /// <summary>
    /// What the start page hands an adapter in its tests: a container of adapters, a telemetry
    /// client that keeps the event names, and a service of routine files in a folder.
    /// </summary>
    internal class TestContainer : IHoneycombContainer
    {
        /// <summary>
        /// Each typed list is computed from Adapters on every read, so an adapter added later, such
        /// as a RoutineService, shows up in Services with no other registration.
        /// </summary>
        public IEnumerable<IAdapterApplication> Applications => Adapters.OfType<IAdapterApplication>();
        public IEnumerable<IAdapterService> Services => Adapters.OfType<IAdapterService>();
        public IEnumerable<IAdapterNotification> NotificationServices => Adapters.OfType<IAdapterNotification>();
        public IEnumerable<IAdapterView> Views => Adapters.OfType<IAdapterView>();
        public IEnumerable<IAdapterSecurity> Securities => Adapters.OfType<IAdapterSecurity>();
        public IList<IAdapter> Adapters { get; } = new List<IAdapter>();
        public IList<ISecurityToken> SecurityTokens { get; } = new List<ISecurityToken>();
    }

    internal class TestTelemetry : ITelemetryClient
    {
        public List<string> Events { get; } = new List<string>();
        /// <summary>
        /// Only the name is kept; any properties and measurements passed with the event are
        /// dropped.
        /// </summary>
        public void TrackEvent(string i_Name, IDictionary<string, string> i_ApplicationInsightsProperties = null, IDictionary<string, double> i_ApplicationInsightsMeasurements = null) => Events.Add(i_Name);
        public void TrackRequest(string i_Name, DateTimeOffset i_StartTime, TimeSpan i_Duration) { }
        /// <summary>
        /// The timing and dependency wrappers just run the action and record nothing; the async
        /// ones return the action's own task, so awaiting them awaits the action.
        /// </summary>
        public void TrackRequestTime(Action i_Action, string i_Message, string i_OperationId = null, string i_ParentOperationId = null) => i_Action();
        public void DependencyOperation(Action i_Action, string i_Message, string i_OperationId = null, string i_ParentOperationId = null) => i_Action();
        public Task DependencyOperationAsync(Func<Task> i_Action, string i_Message, string i_OperationId = null, string i_ParentOperationId = null) => i_Action();
        public Task<T> DependencyOperationAsync<T>(Func<Task<T>> i_Action, string i_Message, string i_OperationId = null, string i_ParentOperationId = null) => i_Action();
        public void Flush() { }
    }

    /// <summary>
    /// A routine known only by its file: the full path serves as UID and FilePath, and the bare
    /// file name as Name and first entry of FileNames.
    /// </summary>
    internal class RoutineNode : IFileMeasurementRoutine, IParentService
    {
        public RoutineNode(string i_Path, IServiceCRUDable i_Service)
        {
            FilePath = i_Path;
            // The path as UID lets ReadFromUniqueIdentifier turn a stored UID back into a node by
            // checking that the file exists.
            UID = i_Path;
            Name = Path.GetFileName(i_Path);
            FileNames = new List<string> { Name };
            ParentService = i_Service;
        }

        public string Name { get; set; }
        public string UID { get; }
        public IList<string> FileNames { get; }
        public string FilePath { get; }
        public string RevisionUid { get; set; }
        public IServiceCRUDable ParentService { get; set; }
        /// <summary>
        /// Appends the path exactly as given, while the first entry is a bare file name;
        /// cancellation and progress are ignored.
        /// </summary>
        public void AddFile(string i_FilePath, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null) => FileNames.Add(i_FilePath);
    }

    internal class RoutineService : IServiceCRUDable
    {
        /// <summary>
        /// Identity defaults to Routines and also serves as Name.
        /// </summary>
        public RoutineService(string i_Identity = "Routines") { Identity = i_Identity; }
        public string Identity { get; }
        public string Name => Identity;
        /// <summary>
        /// The four CRUD operations throw NotSupportedException, so any use of them by the code
        /// under test fails the test; only the lookup by identifier works.
        /// </summary>
        public Task<Tuple<INode, string>> Create<T>(IList<ISecurityToken> i_SecurityTokens, INode i_Parent, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null) where T : INode => throw new NotSupportedException();
        public Task<Tuple<bool, string>> Update(IList<ISecurityToken> i_SecurityTokens, INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null) => throw new NotSupportedException();
        public Task<Tuple<IList<INode>, string>> Read<T>(IList<ISecurityToken> i_SecurityTokens, INode i_Parent = null, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null) where T : INode => throw new NotSupportedException();
        public Task<Tuple<bool, string>> Delete(IList<ISecurityToken> i_SecurityTokens, INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null) => throw new NotSupportedException();
        /// <summary>
        /// A new node is made on each call, so two lookups of one path give the same UID but
        /// different objects.
        /// </summary>
        public Task<INode> ReadFromUniqueIdentifier(IList<ISecurityToken> i_SecurityTokens, string i_UniqueIdentifier, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
            => Task.FromResult<INode>(File.Exists(i_UniqueIdentifier) ? new RoutineNode(i_UniqueIdentifier, this) : null);
    }
}
