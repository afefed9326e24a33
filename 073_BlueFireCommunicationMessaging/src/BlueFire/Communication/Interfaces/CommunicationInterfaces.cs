/*
 * Declares the contracts through which bus events reach the code that handles them. Data events
 * and service events are dispatched by their concrete type through visitor interfaces: the data
 * visitor returns a T, and the two service visitors return nothing. Batched data events go to an
 * IDataEventProcessor, one kind of event per method. IEventLogger records events and reloads them
 * from a file, IEventQueue gives the Event queue a type of its own, and IProcessHelper watches
 * another process.
 */
using System;
using System.Threading;
using BlueFire.Communication.Logging;
using BlueFire.Communication.Messaging;
using BlueFire.Communication.Messaging.Data;
using BlueFire.Communication.Messaging.Services;
using BlueFire.Communication.Messaging.Services.Metrology;
using BlueFire.Communication.Messaging.Services.Sensors;
using LanreFen.BlueFire.Core.Interfaces;

namespace BlueFire.Communication.Interfaces
{
    /// <summary>
    /// Double dispatch over data events: DataEvent.Accept calls the overload of its own type.
    /// </summary>
    public interface IDataEventVisitor<out T>
    {
        /// <summary>
        /// Every implementer must supply every overload, so adding a data event type here means
        /// changing each visitor. The DataEvent overload is the one a call picks when the
        /// argument's static type is DataEvent.
        /// </summary>
        T Visit(DataEvent dataEvent);
        T Visit(ItemCreatedEvent dataEvent);
        T Visit(ItemDeletedEvent dataEvent);
        T Visit(PropertyChangedEvent dataEvent);
        T Visit(TransformChangedEvent dataEvent);
        T Visit(DependencyChanged dataEvent);
        T Visit(FaceChangedEvent dataEvent);
        T Visit(DebugStateChangedEvent dataEvent);
        T Visit(ListClearedEvent dataEvent);
        T Visit(ListItemAddedEvent dataEvent);
        T Visit(ListItemInsertedEvent dataEvent);
        T Visit(ListItemRemovedEvent dataEvent);
        T Visit(ListItemSetEvent dataEvent);
        T Visit(ListItemMovedEvent dataEvent);
        T Visit(ListRangeAddedEvent dataEvent);
        T Visit(ListRangeInsertedEvent dataEvent);
        T Visit(PointRangeAddedEvent dataEvent);
    }

    /// <summary>
    /// Double dispatch over service events for the services.
    /// </summary>
    public interface IServiceEventVisitor
    {
        /// <summary>
        /// This set and the watchdog's set share only ServiceEvent, ExitEvent, LoadEvent and
        /// CleanUpEvent; InitializeEvent appears only in the watchdog visitor.
        /// </summary>
        void Visit(ServiceEvent serviceEvent);
        void Visit(ExitEvent serviceEvent);
        void Visit(SaveEvent serviceEvent);
        void Visit(LoadEvent serviceEvent);
        void Visit(CleanUpEvent serviceEvent);
        void Visit(MeasurementPointEvent serviceEvent);
        void Visit(MeasurementPointGroupEvent serviceEvent);
        void Visit(MeasurementCloudEvent serviceEvent);
    }

    /// <summary>
    /// Double dispatch over the service events that the process watchdog reacts to.
    /// </summary>
    public interface IWatchdogServiceEventVisitor
    {
        void Visit(ServiceEvent serviceEvent);
        void Visit(InitializeEvent serviceEvent);
        void Visit(ExitEvent serviceEvent);
        void Visit(LoadEvent serviceEvent);
        void Visit(CleanUpEvent serviceEvent);
    }

    /// <summary>
    /// What an EventProcessor hands the batched data events to.
    /// </summary>
    public interface IDataEventProcessor
    {
        SenderComponent Component { get; }
        void ProcessItemCreated(ItemCreatedEvent createdMsg);
        void ProcessItemDeleted(ItemDeletedEvent deletedMsg);
        void ProcessItemPropertyChanged(PropertyChangedEvent propertyChangedMsg);
        void ProcessItemListChanged(ListChangedEvent listChangedMsg);
        void ProcessItemTransformChanged(TransformChangedEvent transformMsg);
        void ProcessItemShadowTransformChanged(ShadowTransformChangedEvent transformMsg);
        void ProcessItemParentTransformChanged(DependencyChanged parentChangedMsg);
        void ProcessLoadFinishedChanged(BfLoadFinishedEvent loadFinishedEvent);
        /// <summary>
        /// Takes the widest Event type, for messages that the typed methods above do not cover.
        /// </summary>
        void ProcessOtherMessages(Event message);
        /// <summary>
        /// Called when a batch ends, with whether the queue was empty at that point.
        /// </summary>
        void OnBatchProcessingFinished(bool isQueueEmpty);
    }

    /// <summary>
    /// Records bus events to a log file and reads such a file back.
    /// </summary>
    public interface IEventLogger
    {
        void Log(Event bfEvent);
        void Enable(bool enabled);
        EventLog Load(string fileName);
    }

    public interface IEventQueue : IThreadSafeQueue<Event>
    {
    }

    public interface IProcessHelper
    {
        /// <summary>
        /// The outcome arrives through returnCallback's bool rather than a return value, and the
        /// token lets the caller end the wait.
        /// </summary>
        void CheckProcessAliveAndReturnWhenKilled(int processId, Action<bool> returnCallback, CancellationToken token);
    }
}
