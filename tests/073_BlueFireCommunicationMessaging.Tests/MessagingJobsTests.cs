/*
 * Exercises the messaging layer piece by piece. A PubSubProvider pair delivers on named buses; a
 * request event is answered through Publish with a timeout; an EventLogger, fetched by type name,
 * writes events to a file and loads them back; an EventProcessor hands a batch to a mocked
 * IDataEventProcessor; and request and status events are taken through JSON and back. Buses are
 * named per test, and the awaiter test registers its bus in the shared service provider before
 * publishing.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using BlueFire.Communication.Channel;
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Communication.Interfaces;
using BlueFire.Communication.Logging;
using BlueFire.Communication.Messaging;
using BlueFire.Communication.Messaging.Data;
using BlueFire.Communication.Messaging.Services.Business;
using BlueFire.Communication.Messaging.Services.Connection;
using BlueFire.Communication.Messaging.Services.RequestResponse;
using BlueFire.Communication.Messaging.Services.UI;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Machines;
using LanreFen.BlueFire.Core.Logging;
using LanreFen.BlueFire.Core.Services.Serialization.JSon;
using BlueFire.Communication.Processing;
using Microsoft.Extensions.DependencyInjection;
using Moq;
using Xunit;

namespace BlueFire.Communication.Tests
{
    public class MessagingJobsTests
    {
        [Fact]
        public void PubSubProvider_DeliversPublishedEventsUntilDestroyed()
        {
            var bus = new Bus("pubsub-test");
            var sender = new PubSubProvider();
            var receiver = new PubSubProvider();
            sender.Create(bus);
            // The receiver gets its own Bus object with the same name, so delivery goes by that
            // name.
            receiver.Create(new Bus("pubsub-test"));
            var received = new List<PropertyChangedEvent>();
            var secondary = new List<PropertyChangedEvent>();
            receiver.PrimarySubscriber.Subscribe<PropertyChangedEvent>(received.Add);
            receiver.SecondarySubscriber.Subscribe<PropertyChangedEvent>(secondary.Add);

            var key = new BfKey(Guid.NewGuid());
            sender.PrimaryPublisher.Publish(new PropertyChangedEvent(key, "Name", "Bracket"));
            // From here on the publisher holds events back, so "held back" does not reach the
            // receiver.
            sender.PrimaryPublisher.AccumulateDataEvents();
            sender.PrimaryPublisher.Publish(new PropertyChangedEvent(key, "Name", "held back"));
            Assert.Single(received);

            // The receiver is destroyed before Release, so neither the held event nor the later
            // one arrives.
            receiver.Destroy();
            sender.PrimaryPublisher.Release();
            sender.PrimaryPublisher.Publish(new PropertyChangedEvent(key, "Name", "after destroy"));

            Assert.Equal("Bracket", received.Single().NewValue);
            Assert.Equal(key, received.Single().ItemId);
            // Nothing published on the primary publisher reaches the secondary subscriber.
            Assert.Empty(secondary);
            sender.Destroy();
        }

        [Fact]
        public void EventAwaiter_ReturnsTheAnswer()
        {
            var bus = new Bus("awaiter-test");
            // Publish on the event takes no bus, so the bus is registered first as the IBus
            // singleton.
            LanreFen.BlueFire.Core.InversionOfControl.Services.Register(
                new ServiceCollection().AddSingleton<IBus>(bus).BuildServiceProvider());
            var responder = bus.GetSubscriber(BusChannel.Primary);
            // Like a service, the responder answers from its own thread a moment later.
            responder.Subscribe<CheckIsNameValidEvent>(request =>
            {
                // The subscriber also sees the response, and this check stops it from answering
                // that too.
                if (request.IsResponse) return;
                // The answer comes about 100 ms later on another thread, well inside the 5 s that
                // Publish waits.
                System.Threading.Tasks.Task.Delay(100).ContinueWith(_ =>
                {
                    request.IsValid = request.Name == "Bracket";
                    request.Respond();
                });
            });

            var answer = new CheckIsNameValidEvent(new BfKey(Guid.NewGuid()), "Bracket").Publish(TimeSpan.FromSeconds(5));

            Assert.NotNull(answer);
            Assert.True(answer.IsResponse);
            Assert.True(answer.IsValid);
            responder.Dispose();
        }

        [Fact]
        public void EventLogger_WritesEventsAndLoadsThemBack()
        {
            // The logger is fetched by its type name through reflection and built with a
            // serializer and a log.
            var loggerType = typeof(EventLog).Assembly.GetType("BlueFire.Communication.Logging.EventLogger");
            var logger = (IEventLogger)Activator.CreateInstance(loggerType, new JsonSerializationService(new ILogTestDouble()), new ILogTestDouble());
            // The log files already present are listed, so the new one is found by difference;
            // Single requires exactly one.
            var before = Directory.GetFiles(".", "EventLog_*.bfelog");
            var key = new BfKey(Guid.NewGuid());

            logger.Enable(true);
            logger.Log(new PropertyChangedEvent(key, "Name", "Bracket"));
            logger.Log(new ItemDeletedEvent(new BlueFire.Core.Data.Item { Id = key, Name = "Bracket" }));
            // After disabling, the third event is not written, so the file holds 2 events.
            logger.Enable(false);
            logger.Log(new PropertyChangedEvent(key, "Name", "not logged"));

            var file = Directory.GetFiles(".", "EventLog_*.bfelog").Except(before).Single();
            try
            {
                var log = logger.Load(file);
                Assert.Equal(2, log.Count);
                Assert.Equal("Bracket", Assert.IsType<PropertyChangedEvent>(log[0]).NewValue);
                Assert.Equal(key, Assert.IsType<ItemDeletedEvent>(log[1]).ItemId);
            }
            finally
            {
                // The log file is deleted even when an assert fails.
                File.Delete(file);
            }
        }
    
        [Fact]
        public void EventProcessor_SkipsAnAnsweredSyncEvent_AndProcessesTheRestOfTheBatch()
        {
            var bus = new Bus("processor-test");
            var processor = new Mock<IDataEventProcessor>();
            processor.SetupGet(p => p.Component).Returns(SenderComponent.ExternalMetrology);
            // The sync event is marked as already processed.
            var answered = new SyncEvent(SenderComponent.ExternalMetrology) { WasProcessed = true };
            var created = new ItemCreatedEvent(new BlueFire.Core.Data.Item { Name = "Bracket" });

            // The processor is disposed right after handling the batch of two.
            using (var eventProcessor = new EventProcessor(processor.Object, bus.GetSubscriber(0), bus.GetPublisher(0), new ILogTestDouble()))
                eventProcessor.ProcessData(new List<Event> { answered, created });

            // Only the created item reaches the handler, and the batch end is reported once.
            processor.Verify(p => p.ProcessItemCreated(created), Times.Once);
            processor.Verify(p => p.OnBatchProcessingFinished(It.IsAny<bool>()), Times.Once);
        }

        [Fact]
        public void Requests_AndConnectionStatus_KeepTargetAndStateThroughJson()
        {
            var serializer = new JsonSerializationService(new ILogTestDouble());
            var key = new BfKey(Guid.NewGuid());

            // The calibration action is its default value, and the target group is null further
            // down.
            Assert.True(serializer.TrySerialize(new RequestActivateCalibration(key, default(CalibrationAction)), out var activate));
            Assert.True(serializer.TrySerialize(new RequestDeleteEvent(key), out var delete));
            Assert.True(serializer.TrySerialize(new RequestCreateToolEvent(key), out var tool));
            Assert.True(serializer.TrySerialize(new RequestAddTargetToGroupEvent(key, null), out var target));
            Assert.True(serializer.TrySerialize(new AddedMotionCommandEvent(key), out var motion));
            Assert.True(serializer.TrySerialize(new ConnectionStatusEvent(key, ConnectionState.ConnectedToReal), out var status));

            Assert.True(serializer.TryDeserialize(activate, out RequestActivateCalibration activateBack));
            Assert.True(serializer.TryDeserialize(delete, out RequestDeleteEvent deleteBack));
            Assert.True(serializer.TryDeserialize(tool, out RequestCreateToolEvent toolBack));
            Assert.True(serializer.TryDeserialize(target, out RequestAddTargetToGroupEvent targetBack));
            Assert.True(serializer.TryDeserialize(motion, out AddedMotionCommandEvent motionBack));
            Assert.True(serializer.TryDeserialize(status, out ConnectionStatusEvent statusBack));
            // The item each request acts on survives the round trip.
            Assert.Equal(key, activateBack.ActOnItemId);
            Assert.Equal(key, deleteBack.ActOnItemId);
            Assert.Equal(key, toolBack.ActOnItemId);
            Assert.Equal(key, targetBack.ActOnItemId);
            Assert.Equal(key, motionBack.ActOnItemId);
            Assert.Equal(ConnectionState.ConnectedToReal, statusBack.State);
        }

        [Fact]
        public void Requests_KeepTheirRequestIdThroughJson()
        {
            // A reply names the request by its id, so the request read back on the other side keeps it.
            var serializer = new JsonSerializationService(new ILogTestDouble());
            var activate = new RequestActivateCalibration(new BfKey(Guid.NewGuid()), default(CalibrationAction));
            var delete = new RequestDeleteEvent(new BfKey(Guid.NewGuid()));

            Assert.True(serializer.TrySerialize(activate, out var json));
            Assert.True(serializer.TryDeserialize(json, out RequestActivateCalibration activateBack));
            // The json variable is reused for the second round trip.
            Assert.True(serializer.TrySerialize(delete, out json));
            Assert.True(serializer.TryDeserialize(json, out RequestDeleteEvent deleteBack));
            Assert.Equal(activate.RequestId, activateBack.RequestId);
            Assert.Equal(delete.RequestId, deleteBack.RequestId);
        }
    }
}
