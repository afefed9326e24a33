/*
 * Gathers data events from a subscriber into an EventQueue and hands each batch to an
 * IDataEventProcessor by event type. Subscriptions are made in the constructor, so events start
 * queuing as soon as the object exists. Composite events are unpacked into their parts on arrival.
 * ProcessData dispatches each event in list order, answers sync requests aimed at this component
 * by republishing them, and finally reports whether more events are already waiting.
 */
using System;
using System.Collections.Generic;
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Communication.Interfaces;
using BlueFire.Communication.Messaging;
using BlueFire.Communication.Messaging.Data;
using BlueFire.Communication.Messaging.Services.Metrology;
using BlueFire.Communication.Messaging.Services.UndoRedo;
using Common.Logging;
using LanreFen.BlueFire.Core.Framework;

namespace BlueFire.Communication.Processing
{
    public class EventProcessor : ThreadSafeQueueProcessor<Event>
    {
        protected readonly IDataEventProcessor _messageProcessor;
        private readonly ISubscriber _subscriber;
        protected readonly IPublisher _publisher;

        /// <summary>
        /// The name defaults to the queue label and is given to the EventQueue created for the base
        /// class.
        /// </summary>
        public EventProcessor(IDataEventProcessor messageProcessor, ISubscriber subscriber, IPublisher publisher, ILog logger,
            string name = "Component DAL Queue") : base(new EventQueue(name), logger)
        {
            _messageProcessor = messageProcessor;
            _subscriber = subscriber;
            _publisher = publisher;

            SubscribeToMsg();
        }

        /// <summary>
        /// Each event type listed here is routed into the queue. Types not listed can still arrive
        /// as parts of a CompositeEvent; for example, ShadowTransformChangedEvent has a case in
        /// ProcessData but no subscription.
        /// </summary>
        private void SubscribeToMsg()
        {
            _subscriber.Subscribe<ItemCreatedEvent>(OnMessage);
            _subscriber.Subscribe<ItemDeletedEvent>(OnMessage);
            _subscriber.Subscribe<PropertyChangedEvent>(OnMessage);
            _subscriber.Subscribe<ListClearedEvent>(OnMessage);
            _subscriber.Subscribe<ListItemAddedEvent>(OnMessage);
            _subscriber.Subscribe<ListItemRemovedEvent>(OnMessage);
            _subscriber.Subscribe<ListItemInsertedEvent>(OnMessage);
            _subscriber.Subscribe<ListItemSetEvent>(OnMessage);
            _subscriber.Subscribe<ListItemMovedEvent>(OnMessage);
            _subscriber.Subscribe<ListRangeAddedEvent>(OnMessage);
            _subscriber.Subscribe<ListRangeInsertedEvent>(OnMessage);
            _subscriber.Subscribe<TransformChangedEvent>(OnMessage);
            _subscriber.Subscribe<DependencyChanged>(OnMessage);
            _subscriber.Subscribe<CompositeEvent>(OnCompositeMsg);
            _subscriber.Subscribe<UndoTransactionEvent>(OnMessage);
            _subscriber.Subscribe<SetUndoStateMarkerEvent>(OnMessage);
            _subscriber.Subscribe<DebugStateChangedEvent>(OnMessage);
            _subscriber.Subscribe<PointRangeAddedEvent>(OnMessage);
            _subscriber.Subscribe<SyncEvent>(OnMessage);
            _subscriber.Subscribe<BfLoadFinishedEvent>(OnMessage);
        }

        /// <summary>
        /// Drops every pending event without processing it; the list returned by DequeueAll is
        /// discarded.
        /// </summary>
        public void CleanUp()
        {
            QueueToProcess.DequeueAll();
        }

        private void OnMessage(Event msg)
        {
            QueueToProcess.Enqueue(msg);
        }

        /// <summary>
        /// Adds all parts of the composite in one locked call, so they land in the same batch with
        /// no other event between them; a null Events list is ignored by the queue.
        /// </summary>
        private void OnCompositeMsg(CompositeEvent msgs)
        {
            QueueToProcess.Enqueue(msgs.Events);
        }

        /// <summary>
        /// Pending events are discarded before the base class is disposed.
        /// </summary>
        public override void Dispose()
        {
            CleanUp();
            base.Dispose();
        }

        /// <summary>
        /// Cases are tested top to bottom and the first matching type wins. Any event that is a
        /// ListChangedEvent shares one handler. Events with no case of their own, such as
        /// UndoTransactionEvent, fall through to ProcessOtherMessages unless they derive from a
        /// listed type.
        /// </summary>
        public override void ProcessData(List<Event> data)
        {
            foreach (var e in data)
            {
                switch (e)
                {
                    case ItemCreatedEvent itemCreatedEvent:
                        _messageProcessor.ProcessItemCreated(itemCreatedEvent);
                        break;
                    case ItemDeletedEvent itemDeletedEvent:
                        _messageProcessor.ProcessItemDeleted(itemDeletedEvent);
                        break;
                    case PropertyChangedEvent changeEvent:
                        _messageProcessor.ProcessItemPropertyChanged(changeEvent);
                        break;
                    case ListChangedEvent listChangedEvent:
                        _messageProcessor.ProcessItemListChanged(listChangedEvent);
                        break;
                    case TransformChangedEvent transformChangedEvent:
                        _messageProcessor.ProcessItemTransformChanged(transformChangedEvent);
                        break;
                    case ShadowTransformChangedEvent shadowTransformChangedEvent:
                        _messageProcessor.ProcessItemShadowTransformChanged(shadowTransformChangedEvent);
                        break;
                    case DependencyChanged dependencyChanged:
                        _messageProcessor.ProcessItemParentTransformChanged(dependencyChanged);
                        break;
                    // A sync request is answered only by the component named as its
                    // ResponseSender; for any other component, continue moves on to the next event
                    // in the batch.
                    case SyncEvent syncEvent:
                        if (!Equals(syncEvent.ResponseSender, _messageProcessor.Component))
                        {
                            continue;
                        }

                        // An answered sync event (such as this component's own reply coming
                        // back) is skipped; the rest of the batch is still processed.
                        if (syncEvent.WasProcessed)
                        {
                            continue;
                        }

                        // Marking the event processed and stamping this component as Sender turns
                        // the request into the reply that SyncEvent.CheckIsAwaitedResponse
                        // accepts. It also keeps the event from being answered again if it comes
                        // back through this queue.
                        syncEvent.WasProcessed = true;
                        syncEvent.Sender = _messageProcessor.Component;
                        _publisher.Publish(syncEvent);
                        break;
                    case BfLoadFinishedEvent bfLoadFinishedEvent:
                        _messageProcessor.ProcessLoadFinishedChanged(bfLoadFinishedEvent);
                        break;
                    default:
                        _messageProcessor.ProcessOtherMessages(e);
                        break;
                }
            }

            // IsEmpty is read after the loop, so false means new events were enqueued while this
            // batch ran.
            _messageProcessor.OnBatchProcessingFinished(QueueToProcess.IsEmpty);
        }
    }
}
