using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using BlueFire.Communication.Channel;
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Communication.Messaging;
using BlueFire.Communication.Messaging.Data;
using BlueFire.Communication.Messaging.Services;
using BlueFire.Communication.Messaging.Services.Metrology;
using BlueFire.Communication.Messaging.Services.Sensors;
using BlueFire.Core.Data.Features;
using BlueFire.Core.Data.Parts;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Logging;
using LanreFen.BlueFire.Core.Math;
using Xunit;

namespace LanreFen.A2M.API.Tests
{
    public class MetrologyComponentTests
    {
        // The bus delivers on its own thread: a look while it adds to a list may meet the list changing.
        private static void WaitFor(Func<bool> condition)
        {
            bool Holds() { try { return condition(); } catch (InvalidOperationException) { return false; } }
            var until = DateTime.Now.AddSeconds(5);
            while (!Holds() && DateTime.Now < until) Thread.Sleep(10);
            Assert.True(condition());
        }

        [Fact]
        public void MetrologyComponent_ConnectsMirrorsMeasuresAndServesRequests()
        {
            // The automation side of the bus: answers the ping and records what comes back.
            var bus = new Bus("a2m-test");
            var automation = bus.GetPublisher(BusChannel.Publisher);
            var inbox = bus.GetSubscriber(BusChannel.Primary);
            var received = new List<Event>();
            inbox.Subscribe<PingEvent>(_ => automation.Publish(new PongEvent { CanRunMetrologyExternalComponent = true }));
            inbox.Subscribe<MetrologyLoadFinishedEvent>(received.Add);
            inbox.Subscribe<StopExecutionRequest>(received.Add);
            inbox.Subscribe<PropertyChangedEvent>(received.Add);

            using (var component = new MetrologyComponent(new ILogTestDouble(), new[] { "--bus", "a2m-test" }))
            {
                Assert.True((bool)component.Connect(CancellationToken.None).Result);
                Assert.True(component.CanRunMetrologyExternalComponent);

                // Mirror: a part with one feature becomes a project with that feature.
                var part = new Part { Name = "Bracket", Transform = Transform.Identity };
                part.Features.Add(new Feature { Name = "Circle 1" });
                automation.Publish(new ItemCreatedEvent(part));
                WaitFor(() => component.Projects.Count() == 1);
                var project = component.Projects.Single();
                Assert.Equal("Bracket", project.Name);
                WaitFor(() => project.Features.Count() == 1);
                Assert.Equal("Circle 1", project.Features.Single().Name);
                automation.Publish(new PropertyChangedEvent(part.Id, "Name", "Bracket B"));
                WaitFor(() => project.Name == "Bracket B");

                // Measurement: points arrive compensated by the cell transform.
                List<Point> measured = null;
                component.Measurements.OnMeasurementPoints += (s, e) => measured = e.Points.ToList();
                var info = new RealMeasurementsInfo { Compensations = new CompensationSet { CellTransform = Transform.Create(100, 0, 0, 0, 0, 0) } };
                automation.Publish(new MeasurementCloudEvent(info, new List<Point> { new Point(1, 2, 3) }));
                WaitFor(() => measured != null);
                Assert.Equal(new Point(101, 2, 3), measured.Single());

                // Load, save and execution requests.
                LoadEventArgs load = null;
                SaveEventArgs save = null;
                var programStarted = false;
                component.OnLoad += (s, e) => load = e;
                component.OnSave += (s, e) => save = e;
                component.Measurements.OnProgramStarted += (s, e) => programStarted = true;
                automation.Publish(new LoadEvent("cell.prj", -1));
                automation.Publish(new SaveEvent("cell-saved.prj"));
                var executionId = Guid.NewGuid();
                automation.Publish(new StartProgramRequest { ExecutionId = executionId });
                WaitFor(() => load != null && save != null && programStarted);
                Assert.Equal("cell.prj", load.Filename);
                Assert.Equal("cell-saved.prj", save.Filename);
                Assert.True(programStarted);

                component.SetLoadFinished();
                component.StopExecution("operator stop");
                component.StopExecution("again");
                WaitFor(() => received.OfType<MetrologyLoadFinishedEvent>().Any() && received.OfType<StopExecutionRequest>().Any());

                Assert.True((bool)received.OfType<MetrologyLoadFinishedEvent>().Single().Success);
                var stop = received.OfType<StopExecutionRequest>().Single();
                Assert.Equal(executionId, stop.ExecutionId);
                Assert.Equal("operator stop", stop.Reason);
                Assert.Equal(SenderComponent.ExternalMetrology, stop.Sender);
            }
            inbox.Dispose();
        }
    }
}
