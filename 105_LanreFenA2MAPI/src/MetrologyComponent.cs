/*
 * Connects a metrology application to a main message bus and, when one is created, a hardware bus,
 * and turns traffic on both into events and calls. Connect builds the publishers and subscribers,
 * registers every handler, and pings until a pong arrives. Only after that pong does it create the
 * event processor, the converter and the Projects and Measurements collections, and then it
 * announces itself alive. Incoming messages either raise events on Measurements or raise the
 * public load, unload, save, exit and feature-request events, and the Set, Stop and Save methods
 * publish on whichever buses exist. Item lifecycle messages keep the static Bf2Metrology map in
 * step with the metrology items.
 */
using BlueFire.API.Common;
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Communication.Interfaces;
using BlueFire.Communication.Messaging;
using BlueFire.Communication.Messaging.Data;
using BlueFire.Communication.Messaging.Services;
using BlueFire.Communication.Messaging.Services.Metrology;
using BlueFire.Communication.Messaging.Services.Sensors;
using BlueFire.Communication.Messaging.Services.Status;
using BlueFire.Communication.Messaging.Settings;
using BlueFire.Communication.Processing;
using BlueFire.Core.Data.Features;
using BlueFire.Core.Data.Primitives;
using Common.Logging;
using Google.Protobuf.Collections;
using Google.Protobuf.WellKnownTypes;
using LanreFen.A2M.API.Interfaces;
using LanreFen.A2M.API.Model;
using LanreFen.A2M.API.Model.Primitives;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Framework;
using LanreFen.BlueFire.Core.Interfaces.Settings;
using LanreFen.BlueFire.Core.Logging;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.StatusObjects;
using LanreFen.BlueFire.Core.StatusObjects.InfoObjects;
using LanreFen.HW.Common;
using LanreFen.HW.MetrologyServer;
using LanreFen.HW.TrackerServer;
using Point = LanreFen.BlueFire.Core.Math.Point;
using NormalVector = LanreFen.BlueFire.Core.Math.NormalVector;
using LanreFen.BlueFire.Core;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Pong = BlueFire.Communication.Messaging.Services.Metrology.PongEvent;

namespace LanreFen.A2M.API
{
    /// <summary>
    /// Acts both as the public metrology component and as the IDataEventProcessor that receives
    /// item created, deleted and changed messages.
    /// </summary>
    public class MetrologyComponent : Interfaces.IMetrologyComponent, IDataEventProcessor
    {
        private readonly ILog _logger;
        /// <summary>
        /// Static, so every instance shares it: the last Connect assigns it, and Dispose on any
        /// instance sets it to null for all of them.
        /// </summary>
        internal static IPublisher Publisher;
        /// <summary>
        /// Main bus subscriber at index 0, which carries most events.
        /// </summary>
        private ISubscriber _subscriber;
        /// <summary>
        /// Assigned only when no hardware bus exists; it then uses bus subscriber index 1 for cloud
        /// line events.
        /// </summary>
        private ISubscriber _pointSubscriber;
        /// <summary>
        /// Both hardware endpoints stay null when the factory returns no hardware bus, so every use
        /// goes through the null-conditional operator.
        /// </summary>
        private IHwSubscriber _hwSubscriber;
        private IHwPublisher _hwPublisher;
        protected EventProcessor EventProcessor;
        private readonly IBusFactory _busFactory;
        private IProcessHelper _processHelper;
        /// <summary>
        /// Cancels the process watcher; once it is cancelled, OnProcessKilled no longer raises an
        /// exit.
        /// </summary>
        private CancellationTokenSource _sourceToken;
        internal static MetrologyConverter MetrologyConverter;
        internal static ICadImportSettings CadSetting;
        public MetrologyProjects Projects { get; private set; }
        public MetrologyMeasurements Measurements { get; private set; }

        public bool CanRunMetrologyExternalComponent { get; private set; }

        /// <summary>
        /// Static map from item keys to metrology items. It is shared with MetrologyConverter and
        /// with Delete, and ClearAll empties it.
        /// </summary>
        internal static Dictionary<BfKey, MetrologyItem> Bf2Metrology = new Dictionary<BfKey, MetrologyItem>();
        private readonly string[] _args;
        /// <summary>
        /// Wait per ping attempt in milliseconds; with four attempts, PingToBF gives up after about
        /// 20 seconds.
        /// </summary>
        private const int PING_TIMEOUT = 5 * 1000;

        /// <summary>
        /// File name from the latest load request. The first project created while no projects
        /// exist takes it, and the field is then cleared.
        /// </summary>
        private string _projectPath;

        /// <summary>
        /// Set by a start-program request and cleared by program finish, by an execution-completed
        /// status or by StopExecution, so StopExecution acts at most once per execution.
        /// </summary>
        private Guid? _executionId;

        public MetrologyComponent(ILog logger, string[] args) :
            this(logger, args, new BusFactory(logger))
        {
        }


        /// <summary>
        /// Set by either pong handler and waited on by PingToBF.
        /// </summary>
        private readonly ManualResetEventSlim _pingSync = new ManualResetEventSlim();

        public MetrologyComponent(ILog logger, string[] args, IBusFactory busFactory)
        {
            _args = args;
            _busFactory = busFactory;
            // A null logger is replaced by a test double, so later logging calls never need null
            // checks.
            _logger = logger ?? new ILogTestDouble();
        }

        /// <summary>
        /// Runs the whole handshake on the thread pool, and the bool from the lambda becomes the
        /// returned Success. If the ping fails it returns false: the subscriptions stay in place,
        /// but no EventProcessor, converter or collections are created.
        /// </summary>
        public async Task<Success> Connect(CancellationToken token)
        {
            _logger.Info(f => f("Connect to RA"));
            return (Success)await Task.Run(() =>
            {
                // Communication must exist before SubscribeEvents uses the subscribers, and
                // handlers must be registered before pinging so the pong handler can release the
                // wait.
                CreateCommunication(_busFactory, _args);
                SubscribeEvents();
                if (!PingToBF())
                {
                    return false;
                }
                // Created only after a pong, with this instance passed as the processor for item
                // messages from the main subscriber.
                EventProcessor = new EventProcessor(this, _subscriber, Publisher, _logger, "Metrology DAL Queue");

                // Gets the same static Bf2Metrology dictionary, so converted items land in the map
                // that the handlers here read.
                MetrologyConverter = new MetrologyConverter(_logger, Publisher, Bf2Metrology);
                Projects = new MetrologyProjects();
                Measurements = new MetrologyMeasurements();
                Publisher.Publish(new NotifyAliveEvent());
                return true;
            }, token).ConfigureAwait(false);
        }

        /// <summary>
        /// Each attempt publishes a ping on both buses, where present, and waits up to PING_TIMEOUT
        /// for a pong. Example: if the first pong arrives after 7 s, the first wait times out at 5
        /// s, a second ping goes out, and the second wait returns true at about 7 s.
        /// </summary>
        private bool PingToBF()
        {
            _logger.Info(f => f("Pinging to BF"));
            // Resetting first stops a pong left over from an earlier connection from counting as
            // an answer.
            _pingSync.Reset();
            int attempts = 4;
            bool pingRecieved = false;
            for (int attemptIndex = 0; attemptIndex < attempts; attemptIndex++)
            {
                Publisher?.Publish(new global::BlueFire.Communication.Messaging.Services.Metrology.PingEvent());

                _hwPublisher?.Publish(new LanreFen.HW.Common.Ping());

                if (_pingSync.Wait(PING_TIMEOUT))
                {
                    pingRecieved = true;
                    break;
                }
                _logger.Info(f => f("Pinging to BF. Request timed out."));
            }
            if (!pingRecieved)
            {
                _logger.Error(f => f("Ping  to BF Failed."));
                return false;
            }
            return true;
        }


        /// <summary>
        /// The main bus always supplies the publisher and the index 0 subscriber. If CreateHw
        /// returns a bus, it supplies the hardware endpoints and the method returns early;
        /// otherwise bus subscriber index 1 is used for point data.
        /// </summary>
        private void CreateCommunication(IBusFactory busFactory, string[] args)
        {
            var bus = busFactory.Create(args);

            Publisher = new MetrologyPublisher(bus.GetPublisher(0));
            _subscriber = bus.GetSubscriber(0);

            IHwBus hwBus = busFactory.CreateHw(args);

            if (hwBus != null)
            {
                _hwSubscriber = hwBus.GetSubscriber();
                _hwPublisher = hwBus.GetPublisher();
                return;
            }

            _pointSubscriber = bus.GetSubscriber(1);
        }

        /// <summary>
        /// Each pong with a nonzero process id replaces the watcher. The previous token source is
        /// disposed and the new one is passed to the helper.
        /// </summary>
        private void StartProcessWatcher(int processId)
        {
            _sourceToken?.Dispose();
            _sourceToken = new CancellationTokenSource();

            _processHelper = new ProcessHelper();
            _processHelper.CheckProcessAliveAndReturnWhenKilled(processId, OnProcessKilled, _sourceToken.Token);
        }

        /// <summary>
        /// Raises an exit only for a real kill while the watch is still active, so a watcher
        /// cancelled by OnExitInternal cannot trigger a second exit.
        /// </summary>
        private void OnProcessKilled(bool isKilled)
        {
            if (isKilled && _sourceToken != null && !_sourceToken.IsCancellationRequested)
            {
                // Uses the same path as an exit message from the bus.
                OnExitEvent(new ExitEvent(0));
            }
        }

        private void SubscribeEvents()
        {
            // Point, group, cloud, cloud line and static point measurements from the main bus go
            // to Measurements; cloud data is compensated first.
            _subscriber.Subscribe<MeasurementPointEvent>(OnMeasurementPointEvent);
            _subscriber.Subscribe<MeasurementPointGroupEvent>(OnMeasurementPointGroupEvent);
            _subscriber.Subscribe<MeasurementCloudEvent>(OnMeasurementCloudEvent);
            _subscriber.Subscribe<MeasurementCloudLineEvent>(OnMeasurementCloudLine);
            _subscriber.Subscribe<MeasurementStaticPointsEvent>(e => RaiseMeasureStaticPointEvent(e.Result));
            _pointSubscriber?.Subscribe<MeasurementCloudLineEvent>(OnMeasurementCloudLine);

            // The hardware subscriptions are added between the measurement and status
            // subscriptions; each is skipped when no hardware bus exists.
            SubscribeEventsFromHardware();
            _subscriber.Subscribe<StatusEvent>(OnStatusEvent);
            _subscriber.Subscribe<StartScanningEvent>(OnScanningStart);
            _subscriber.Subscribe<FinishScanningEvent>(OnScanningFinish);

            _subscriber.Subscribe<Pong>(OnPongEvent);
            _subscriber.Subscribe<CleanUpEvent>(OnCleanUpEvent);
            _subscriber.Subscribe<ExitEvent>(OnExitEvent);
            _subscriber.Subscribe<MetrologyRequestCadEvent>(OnMetrologyRequestCad);
            _subscriber.Subscribe<MetrologyResponseCadEvent>(OnAutomationResponceCad);
            _subscriber.Subscribe<SaveEvent>(OnSaveEvent);
            _subscriber.Subscribe<LoadEvent>(OnLoadEvent);
            _subscriber.Subscribe<MetrologyUnloadEvent>(OnUnloadEvent);
            _subscriber.Subscribe<FeaturesRequestEvent>(OnFeaturesRequestEvent);

            CadImportSettingsChangedEvent.GetOrCreateFolders = false;

            _subscriber.Subscribe<CadImportSettingsChangedEvent>(OnCadSettingsChanged);
            // Start and finish program requests from both buses share one pair of handlers, so
            // execution state is tracked the same way whichever bus sends them.
            _subscriber.Subscribe<global::BlueFire.Communication.Messaging.Services.Metrology.StartProgramRequest>(e => OnStartProgramRequest(e.ExecutionId));
            _subscriber.Subscribe<global::BlueFire.Communication.Messaging.Services.Metrology.ProgramFinishedRequest>(_ => OnProgramFinishedRequest());
        }

        /// <summary>
        /// Hardware messages map onto the same internal handlers as the main bus equivalents, with
        /// protobuf payloads converted where needed.
        /// </summary>
        private void SubscribeEventsFromHardware()
        {
            _hwSubscriber?.Subscribe<MeasurementLineCloud>(OnMeasurementLineCloud);
            _hwSubscriber?.Subscribe<LanreFen.HW.Common.Pong>(OnExecutionPongEvent);
            _hwSubscriber?.Subscribe<ExitRequest>(OnExecutionExit);
            _hwSubscriber?.Subscribe<LoadProjectRequest>(OnLoadProjectRequest);
            _hwSubscriber?.Subscribe<UnloadProjectRequest>(OnUnloadProjectRequest);
            _hwSubscriber?.Subscribe<FeaturesRequest>(OnFeaturesRequestProto);
            _hwSubscriber?.Subscribe<LanreFen.HW.MetrologyServer.StartProgramRequest>(e => OnStartProgramRequest(e.ExecutionId));
            _hwSubscriber?.Subscribe<LanreFen.HW.MetrologyServer.StartScanRequest>(OnStartScanRequest);
            _hwSubscriber?.Subscribe<LanreFen.HW.MetrologyServer.StopScanRequest>(OnStopScanRequest);
            _hwSubscriber?.Subscribe<LanreFen.HW.MetrologyServer.ProgramFinishedRequest>(_ => OnProgramFinishedRequest());
            _hwSubscriber?.Subscribe<MeasureStaticPointResult>(RaiseMeasureStaticPointEvent);
        }

        /// <summary>
        /// Stores the id so StopExecution can name the execution it stops.
        /// </summary>
        private void OnStartProgramRequest(Guid executionId)
        {
            _executionId = executionId;
            Measurements.FireProgramStart();
        }

        private void OnStartScanRequest(LanreFen.HW.MetrologyServer.StartScanRequest obj)
        {
            Measurements.FireScanStart();

        }

        private void OnStopScanRequest(LanreFen.HW.MetrologyServer.StopScanRequest obj)
        {
            Measurements.FireScanFinish();
        }

        private void OnScanningStart(StartScanningEvent obj)
        {
            Measurements.FireScanStart();
        }

        private void OnScanningFinish(FinishScanningEvent obj)
        {
            Measurements.FireScanFinish();
        }

        /// <summary>
        /// Clearing the id makes a later StopExecution do nothing.
        /// </summary>
        private void OnProgramFinishedRequest()
        {
            Measurements.FireProgramFinish();
            _executionId = null;
        }

        private void OnCadSettingsChanged(CadImportSettingsChangedEvent cadSettingsEvent)
        {
            CadSetting = cadSettingsEvent;
        }

        /// <summary>
        /// Releases the event processor, the static publisher and the main subscribers. The
        /// hardware endpoints and the watcher token are left as they are.
        /// </summary>
        public void Dispose()
        {
            EventProcessor?.Dispose();
            EventProcessor = null;

            Publisher?.Dispose();
            Publisher = null;

            _subscriber?.Dispose();
            _subscriber = null;

            _pointSubscriber?.Dispose();
            _pointSubscriber = null;
        }

        /// <summary>
        /// Clears the key map and the projects; Measurements is left as it is.
        /// </summary>
        private void ClearAll()
        {
            Bf2Metrology?.Clear();
            Projects?.Clear();
        }


        public void Notify(StatusObject status)
        {
            Publisher?.Publish(new StatusEvent(status));
        }

        public void SetLoadFinished() => SetLoadFinished(Success.True);

        /// <summary>
        /// Publishes the result on the main bus and, when present, the hardware bus; each publish
        /// is skipped if its publisher is null.
        /// </summary>
        public void SetLoadFinished(Success success)
        {
            Publisher?.Publish(new MetrologyLoadFinishedEvent(success));
            _hwPublisher?.Publish(new LanreFen.HW.MetrologyServer.LoadProjectReplay { Success = success });
        }

        public void SetMeasurementRoutineExecutionFinished(Success success)
        {
            Publisher?.Publish(new MetrologyMeasurementRoutineExecutionFinishedEvent(success));
            _hwPublisher?.Publish(new LanreFen.HW.MetrologyServer.AnalysisFinishReply { Success = success });
        }

        public void SetUnloadFinished(Success success)
        {
            Publisher?.Publish(new MetrologyUnloadFinishedEvent(success));
            _hwPublisher?.Publish(new LanreFen.HW.MetrologyServer.UnloadProjectReply { Success = success });
        }

        public void SetFeaturesRequestFinished(Success success)
        {
            Publisher?.Publish(new FeaturesRequestFinishedEvent(success));
            _hwPublisher?.Publish(new LanreFen.HW.MetrologyServer.FeaturesReply { Success = success });
        }

        /// <summary>
        /// Does nothing without an active execution. A null reason becomes an empty string, and the
        /// id is cleared after publishing, so repeated calls publish only once.
        /// </summary>
        public void StopExecution(string reason)
        {
            if (_executionId.HasValue)
            {
                _hwPublisher?.Publish(
                    new LanreFen.HW.MetrologyServer.StopExecutionRequest { ExecutionId = _executionId.Value, Reason = reason ?? string.Empty });
                Publisher?.Publish(new global::BlueFire.Communication.Messaging.Services.Metrology.StopExecutionRequest
                {
                    ExecutionId = _executionId.Value,
                    Reason = reason ?? string.Empty,
                });
                _executionId = null;
            }
        }

        public void Save(string fileName)
        {
            Publisher?.Publish(new SaveEvent(fileName));
        }

        public void SetLoadingStart(string fileName, Dictionary<string, object> extraParameters = null)
        {
            Publisher?.Publish(new LoadEvent(fileName, -1, extraParameters));
        }

        public event EventHandler<EventArgs> OnCleanUp;
        public event EventHandler<EventArgs> OnExit;
        public event EventHandler<SaveEventArgs> OnSave;
        public event EventHandler<LoadEventArgs> OnLoad;
        public event EventHandler<EventArgs> OnLoadFinished;
        public event EventHandler<EventArgs> OnUnload;
        public event EventHandler<EventArgs> OnFeaturesRequest;

        /// <summary>
        /// Handlers run before ClearAll, so they still see the projects and the key map.
        /// </summary>
        private void OnCleanUpEvent(CleanUpEvent obj)
        {
            OnCleanUp?.Invoke(this, EventArgs.Empty);
            ClearAll();
        }

        private void OnExitEvent(ExitEvent obj)
        {
            _logger.Info("Exit event received");
            OnExitInternal();
        }

        private void OnExecutionExit(ExitRequest exitRequest)
        {
            _logger.Info("Execution manager exit event received");
            OnExitInternal();
        }

        /// <summary>
        /// Cancels the watcher first so a process kill cannot raise a second exit. It then clears
        /// state and disposes the processor, and raises OnExit last.
        /// </summary>
        private void OnExitInternal()
        {
            _sourceToken?.Cancel();
            ClearAll();
            EventProcessor?.Dispose();
            EventProcessor = null;
            OnExit?.Invoke(this, EventArgs.Empty);
        }

        private void OnLoadEvent(LoadEvent e)
        {
            LoadInternal(e.FileName, e.ExtraParameters);
        }

        private void OnLoadProjectRequest(LoadProjectRequest e)
        {
            // Converts the protobuf map into a dictionary of objects; missing extra parameters
            // become null.
            LoadInternal(e.ProjectId, e.ExtraParameters?.ToDictionary(x => x.Key, x => (object)x.Value));
        }

        private void LoadInternal(string fileName, Dictionary<string, object> extraParameters)
        {
            // Stored before OnLoad is raised, so a project created as a result can take the path
            // in ProcessItemCreated.
            _projectPath = fileName;

            OnLoad?.Invoke(this, new LoadEventArgs { Filename = fileName, ExtraParameters = extraParameters });
        }

        private void OnUnloadProjectRequest(UnloadProjectRequest obj)
        {
            UnloadInternal();
        }

        private void OnUnloadEvent(MetrologyUnloadEvent obj)
        {
            UnloadInternal();
        }

        private void UnloadInternal()
        {
            OnUnload?.Invoke(this, EventArgs.Empty);
        }

        private void OnFeaturesRequestEvent(FeaturesRequestEvent obj)
        {
            FeaturesRequestInternal();
        }

        private void OnFeaturesRequestProto(FeaturesRequest obj)
        {
            FeaturesRequestInternal();
        }
        /// <summary>
        /// Removes every feature of each project from the key map and empties the feature lists
        /// before asking for features again, so the answer fills them anew. A failure here is
        /// logged and the request event is still raised.
        /// </summary>
        private void FeaturesRequestInternal()
        {
            try
            {
                foreach (var metrologyProject in Projects)
                {
                    _logger.Info($"Removing features of {metrologyProject.Name} before request features to metrology");
                    foreach (var feature in metrologyProject.Features)
                    {
                        Bf2Metrology.Remove(feature.Id);
                    }
                    metrologyProject.Features.Clear();
                }

            }
            catch (Exception e)
            {
                _logger.Error("Error removing features before request features to metrology", e);
            }

            _logger.Info("Invoke OnFeaturesRequest event");
            OnFeaturesRequest?.Invoke(this, EventArgs.Empty);

        }
        private void OnSaveEvent(SaveEvent e)
        {
            OnSave?.Invoke(this, new SaveEventArgs { Filename = e.FileName });
        }

        private void OnPongEvent(Pong msg)
        {
            // The main bus pong carries the capability flag, while a hardware pong always sets it
            // to true.
            CanRunMetrologyExternalComponent = msg.CanRunMetrologyExternalComponent;
            OnPongInternal(msg.ProcessId);
        }

        private void OnExecutionPongEvent(LanreFen.HW.Common.Pong msg)
        {
            CanRunMetrologyExternalComponent = true;
            OnPongInternal(msg.ProcessId);
        }

        /// <summary>
        /// Setting the event releases PingToBF. A process id of 0 starts no watcher.
        /// </summary>
        private void OnPongInternal(int processId)
        {
            _pingSync.Set();
            if (processId != 0)
            {
                StartProcessWatcher(processId);
            }
        }


        /// <summary>
        /// Only CAD primitive items that are already in the map are asked for their CAD model;
        /// other items are ignored.
        /// </summary>
        private void OnMetrologyRequestCad(MetrologyRequestCadEvent e)
        {
            if (Bf2Metrology.TryGetValue(e.Item.Id, out MetrologyItem val))
            {
                if (val is MetrologyCadPrimitive automationAttributeCad)
                {
                    automationAttributeCad.FireRequestCadModelFromMetrology();
                }
            }
        }

        private void OnAutomationResponceCad(MetrologyResponseCadEvent e)
        {
            if (Bf2Metrology.TryGetValue(e.Item.Id, out MetrologyItem val))
            {
                if (val is MetrologyCadPrimitive automationAttributeCad)
                {
                    automationAttributeCad.FireResponceCadModelFromAutomation(e.CadModel);
                }
            }
        }

        /// <summary>
        /// Changes the event in place: the combined transform of all compensations is applied to
        /// the scan orientation, when present, and to every point.
        /// </summary>
        private static void Compensate(MeasurementCloudEvent e)
        {
            var resultingTransform = e.Info.Compensations.CalculateResultingTransform();
            if (e.Info.ScanOrientation != null)
            {
                e.Info.ScanOrientation = resultingTransform * e.Info.ScanOrientation;
            }
            for (int i = 0; i < e.Points.Count; i++)
            {
                e.Points[i] = resultingTransform * e.Points[i];
            }
        }

        private static void Compensate(MeasurementCloudLineEvent e)
        {
            var resultingTransform = e.Info.Compensations.CalculateResultingTransform();
            if (e.Info.ScanOrientation != null)
            {
                e.Info.ScanOrientation = resultingTransform * e.Info.ScanOrientation;
            }

            // Each line is transformed on its own task, and WaitAll blocks until all are done
            // before the event is passed on. The lines are separate lists, so each task writes
            // only its own.
            Task.WaitAll(e.Lines.Select(line => Task.Run(() =>
            {
                for (int i = 0; i < line.Count; i++)
                {
                    line[i] = resultingTransform * line[i];
                }
            })).ToArray());
        }

        private void OnMeasurementCloudEvent(MeasurementCloudEvent obj)
        {
            Compensate(obj);
            Measurements.FireMeasurementPoints(obj.Info, obj.Points);
        }

        private void OnMeasurementCloudLine(MeasurementCloudLineEvent e)
        {
            Compensate(e);
            Measurements.FireMeasurementLines(new MeasurementLinesEventArgs(e.Info, e.Lines));
        }

        /// <summary>
        /// Returns null for null input. A missing time falls back to the local current time, and
        /// the scan orientation is copied into a NormalVector.
        /// </summary>
        private static RealMeasurementsInfo Convert(MeasurementInfo info)
        {
            if (info == null)
            {
                return null;
            }
            return new RealMeasurementsInfo
            {
                Sensor = (Guid)info.SensorId,
                BatchId = (Guid)info.BatchId,
                Time = info.Time != null ? info.Time.ToDateTime() : DateTime.Now,
                ScanOrientation = info.ScanOrientation != null
                    ? new NormalVector(info.ScanOrientation.X, info.ScanOrientation.Y, info.ScanOrientation.Z)
                    : null,
                Compensations = info.Compensations
            };
        }
        /// <summary>
        /// With an identity transform the points are only copied, which saves a multiplication per
        /// point.
        /// </summary>
        private static List<Point> Convert(List<LanreFen.HW.Common.Point> origPoints, Transform compensation)
        {
            if (compensation.Equals(Transform.Identity))
            {
                return origPoints.Select(p => new Point(p.X, p.Y, p.Z)).ToList();
            }
            return origPoints.Select(p => compensation * new Point(p.X, p.Y, p.Z)).ToList();
        }
        /// <summary>
        /// Converts a hardware line cloud into the same shape the main bus cloud line handler
        /// produces. The combined compensation is computed once and applied to the orientation and
        /// to every point of every line.
        /// </summary>
        public void OnMeasurementLineCloud(MeasurementLineCloud e)
        {
            var info = Convert(e.Info);
            var resultingTransform = info.Compensations.CalculateResultingTransform();
            if (info.ScanOrientation != null)
            {
                info.ScanOrientation = resultingTransform * info.ScanOrientation;
            }
            var lines = e.Lines.Select(line => Convert(line.Points.ToList(), resultingTransform)).ToList();
            Measurements.FireMeasurementLines(new MeasurementLinesEventArgs(info, lines));
        }

        private void RaiseMeasureStaticPointEvent(MeasureStaticPointResult result)
        {
            Measurements.MeasureStaticPoints(new MeasureStaticPointsEventArgs { MeasureResult = result });
        }

        private void OnMeasurementPointGroupEvent(MeasurementPointGroupEvent obj)
        {
            Measurements.FireMeasurementStreamPoints(obj.Info, obj.Points);
        }

        private void OnMeasurementPointEvent(MeasurementPointEvent obj)
        {
            Measurements.FireMeasurementPoint(obj.Info, obj.Point);
        }

        /// <summary>
        /// Only execution started and completed statuses are handled; any other status is ignored.
        /// </summary>
        private void OnStatusEvent(StatusEvent obj)
        {
            switch (obj.Status)
            {
                case ExecutionStartedInfo _:
                    Measurements.FireProgramStart();
                    break;
                case ExecutionCompletedInfo _:
                    Measurements.FireProgramFinish();
                    // Completion also ends the tracked execution, just as a program finished
                    // request does.
                    _executionId = null;
                    break;
            }
        }


        /// <summary>
        /// Identifies this component as the sender, which is how the Process methods skip messages
        /// it published itself.
        /// </summary>
        public SenderComponent Component => SenderComponent.ExternalMetrology;

        /// <summary>
        /// Ignores its own messages, keys already mapped, and features and primitives of any kind.
        /// Of the remaining items, only those converted into a MetrologyProject are added and
        /// initialized.
        /// </summary>
        public void ProcessItemCreated(ItemCreatedEvent createdMsg)
        {
            if (createdMsg.Sender == SenderComponent.ExternalMetrology)
            {
                return;
            }

            if (Bf2Metrology.ContainsKey(createdMsg.ItemId))
            {
                return;
            }

            if (createdMsg.Item is Feature || createdMsg.Item is CadPrimitive || createdMsg.Item is Primitive)
            {
                return;
            }

            if (MetrologyConverter.TryConvert(createdMsg.Item, out var newItem))
            {
                if (newItem is MetrologyProject signProject)
                {
                    // Example: after a load of "a.prj" with no projects, the first created project
                    // gets FilePath "a.prj" and the stored path is cleared, so a second project
                    // gets no path.
                    if (!Projects.Any() && _projectPath != null)
                    {
                        signProject.FilePath = _projectPath;
                        _projectPath = null;
                    }

                    Projects.AddProjectInternal(signProject);
                    signProject.AddObjectsInternal(createdMsg.Item);
                    newItem.SetInitializeInternal();
                }
            }
        }

        /// <summary>
        /// Skips plain primitives but lets CAD primitives through. Only mapped projects, features
        /// and CAD primitives delete themselves, given the key map.
        /// </summary>
        public void ProcessItemDeleted(ItemDeletedEvent deletedMsg)
        {
            if (deletedMsg.Sender == SenderComponent.ExternalMetrology)
            {
                return;
            }

            if (deletedMsg.Item is Primitive && !(deletedMsg.Item is CadPrimitive))
            {
                return;
            }

            if (Bf2Metrology.TryGetValue(deletedMsg.Item.Id, out var metrologyItem))
            {
                if (metrologyItem is MetrologyProject ||
                    metrologyItem is MetrologyFeature ||
                    metrologyItem is MetrologyCadPrimitive)
                {
                    metrologyItem.Delete(Bf2Metrology);
                }
            }
        }

        /// <summary>
        /// Passes the property name and new value to the mapped item; unmapped keys are ignored.
        /// </summary>
        public void ProcessItemPropertyChanged(PropertyChangedEvent propertyChangedMsg)
        {
            if (propertyChangedMsg.Sender == SenderComponent.ExternalMetrology)
            {
                return;
            }

            if (Bf2Metrology.TryGetValue(propertyChangedMsg.ItemId, out var metrologyItem))
            {
                metrologyItem.OnPropertyChanged(propertyChangedMsg.PropertyName, propertyChangedMsg.NewValue);
            }
        }

        /// <summary>
        /// List changes are ignored by this component.
        /// </summary>
        public void ProcessItemListChanged(ListChangedEvent listChangedMsg)
        {
        }

        /// <summary>
        /// Only mapped visual items are updated: the transform is stored first, then reported as a
        /// "Transform" property change.
        /// </summary>
        public void ProcessItemTransformChanged(TransformChangedEvent transformMsg)
        {
            if (transformMsg.Sender == SenderComponent.ExternalMetrology)
            {
                return;
            }

            if (Bf2Metrology.TryGetValue(transformMsg.ItemId, out var val))
            {
                if (val is MetrologyVisualItem metrologyVisual)
                {
                    metrologyVisual.Transform = transformMsg.Transform;
                    metrologyVisual.OnPropertyChanged("Transform", transformMsg.Transform);
                }
            }
        }

        /// <summary>
        /// Shadow transform, parent transform, other messages and batch-finished notices are all
        /// ignored here.
        /// </summary>
        public void ProcessItemShadowTransformChanged(ShadowTransformChangedEvent transformMsg)
        {
        }

        public void ProcessItemParentTransformChanged(DependencyChanged parentChangedMsg)
        {
        }

        public void ProcessOtherMessages(Event message)
        {
        }

        public void OnBatchProcessingFinished(bool isQueueEmpty)
        {
        }

        /// <summary>
        /// Forwards the load-finished status as StatusEventArgs through the OnLoadFinished event.
        /// </summary>
        public void ProcessLoadFinishedChanged(BfLoadFinishedEvent loadFinishedEvent)
        {
            OnLoadFinished?.Invoke(this, new StatusEventArgs(loadFinishedEvent.Status));
        }
    }
}
