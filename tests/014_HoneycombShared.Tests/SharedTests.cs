/*
 * Tests MultipleServiceResolution and the Honeycomb event channels using small fakes for
 * applications, files, security services and a publisher. ResolveAdapter picks one application for
 * a file, first by supported extension and then by default folder. IsAllowableActivity asks each
 * security service for a permission. The last three tests drive ApplicationStateEventHandler,
 * GlobalEventChannel and EventChannel to check when subscribers hear a broadcast, and that a
 * disposed handler stops hearing them.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.EventPublishers;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Events;
using Honeycomb.Sdk.v1_0.Adapter.Notification;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_1.Adapter.Application;
using Xunit;

namespace Honeycomb.Shared.Tests
{
    public class SharedTests
    {
        /// <summary>
        /// Every collection is empty: candidates are handed to each resolution call directly rather
        /// than through the container.
        /// </summary>
        private class Container : IHoneycombContainer
        {
            public IEnumerable<IAdapterApplication> Applications => new IAdapterApplication[0];
            public IEnumerable<IAdapterService> Services => new IAdapterService[0];
            public IEnumerable<IAdapterNotification> NotificationServices => new IAdapterNotification[0];
            public IEnumerable<IAdapterView> Views => new IAdapterView[0];
            public IEnumerable<IAdapterSecurity> Securities => new IAdapterSecurity[0];
            public IList<IAdapter> Adapters { get; } = new List<IAdapter>();
            public IList<ISecurityToken> SecurityTokens { get; } = new List<ISecurityToken>();
        }

        private class ItemLocation : IDefaultItemLocation
        {
            public Type FileType { get; set; }
            public string Label { get; set; }
            public string Location { get; set; }
            public IList<string> FileExtensions { get; set; }
        }

        /// <summary>
        /// Exposes one supported extension and one default folder, the two things the resolution
        /// test varies between apps.
        /// </summary>
        private class App : IAdapterApplication, IApplicationDefaultItemLocations
        {
            private readonly string _location;

            public App(string i_Identity, string i_Extension, string i_Location)
            {
                Identity = i_Identity;
                SupportedFileTypes = new List<string> { i_Extension };
                _location = i_Location;
            }

            public string Identity { get; }
            public string Name => Identity;
            public IList<string> SupportedFileTypes { get; }

            public IList<IDefaultItemLocation> GetDefaultItemLocations() => new List<IDefaultItemLocation> { new ItemLocation { Location = _location } };
        }

        /// <summary>
        /// UID and FilePath are both the full path. Name and the only file name are its last
        /// segment, for example Part.prg.
        /// </summary>
        private class Routine : IFile
        {
            public Routine(string i_Path)
            {
                FilePath = i_Path;
                Name = System.IO.Path.GetFileName(i_Path);
                UID = i_Path;
                FileNames = new List<string> { Name };
            }

            public string Name { get; set; }
            public string UID { get; }
            public IList<string> FileNames { get; }
            public string FilePath { get; }
            public void AddFile(string i_FilePath, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null) { }
        }

        private class Security : IServiceSecurity
        {
            private readonly bool _allows;
            public Security(bool i_Allows) { _allows = i_Allows; }
            public string Identity => "Security";
            public string Name => "Security";
            /// <summary>
            /// Records each permission passed in, so a test can check what was asked.
            /// </summary>
            public List<IPermission> Asked { get; } = new List<IPermission>();
            public bool IsAllowableActivity(IList<ISecurityToken> i_SecurityTokens, IPermission i_Permission, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
            {
                Asked.Add(i_Permission);
                return _allows;
            }
        }

        private class Publisher : IApplicationStatePublisher, IEventObject
        {
            public string Identity => "Publisher";
            public ChannelProvider ChannelProvider { get; } = new ChannelProvider();
        }

        [Fact]
        public async Task The_one_application_that_opens_the_file_is_chosen_else_the_one_whose_default_folder_holds_it()
        {
            var resolution = new MultipleServiceResolution(new Container(), null);
            var editor = new App("Editor", ".prg", @"C:\Routines");
            var viewer = new App("Viewer", ".cad", @"C:\Models");

            // Only Editor supports .prg, so it is chosen although the file lies outside
            // C:\Routines. Item1 reports that a choice was made, and Item2 holds it.
            var single = await resolution.ResolveAdapter<IAdapterApplication>(new IAdapterApplication[] { editor, viewer }, new Routine(@"C:\Work\Part.prg"));
            Assert.True(single.Item1);
            Assert.Same(editor, single.Item2);

            // Editor and Offline both support .prg, so the default folder breaks the tie.
            // C:\Offline\Cells\Part.prg lies under C:\Offline, and a file one subfolder (Cells)
            // deeper still counts.
            var offline = new App("Offline", ".prg", @"C:\Offline");
            var byFolder = await resolution.ResolveAdapter<IAdapterApplication>(new IAdapterApplication[] { editor, offline }, new Routine(@"C:\Offline\Cells\Part.prg"));
            Assert.True(byFolder.Item1);
            Assert.Same(offline, byFolder.Item2);
        }

        [Fact]
        public void An_activity_is_allowed_when_any_security_service_allows_it()
        {
            var resolution = new MultipleServiceResolution(new Container(), null);
            var permission = PermissionFactory<ICanCalibrate>.Get();
            var denies = new Security(false);

            // A denial plus a null entry gives false: the null service must neither throw nor
            // count as a grant.
            Assert.False(resolution.IsAllowableActivity(new IServiceSecurity[] { denies, null }, permission));
            // One allowing service is enough even after another has denied.
            Assert.True(resolution.IsAllowableActivity(new IServiceSecurity[] { denies, new Security(true) }, permission));
            // Every recorded request carries the same permission object that PermissionFactory
            // returned.
            Assert.All(denies.Asked, i_P => Assert.Same(permission, i_P));
        }

        [Fact]
        public async Task An_application_state_broadcast_reaches_the_handler_at_its_begin_and_its_end()
        {
            var begun = new List<IList<INode>>();
            var ended = new List<IList<INode>>();
            var payload = (IList<INode>)new List<INode> { new Routine(@"C:\Routines\Part.prg") };
            var publisher = new Publisher();

            // The handler's begin and end callbacks only collect the payloads they receive, so the
            // test can count deliveries.
            using (var handler = new ApplicationStateEventHandler<IList<INode>> { OnBeginBroadcast = begun.Add, OnEndBroadcast = ended.Add })
            {
                using (var channel = new GlobalEventChannel<IApplicationStatePublisher>(publisher))
                {
                    // AsTask wraps the payload in a completed task. The begin callback runs during
                    // PublishAsync, but the end broadcast has not arrived while the channel is
                    // still open.
                    await channel.PublishAsync(publisher, payload.AsTask());
                    Assert.Same(payload, Assert.Single(begun));
                    Assert.Empty(ended);
                }

                // Disposing the channel at the end of the inner using delivers the end broadcast
                // with the same payload object.
                Assert.Same(payload, Assert.Single(ended));
            }
        }

        [Fact]
        public async Task A_disposed_handler_leaves_the_global_lists_and_hears_no_later_broadcast()
        {
            var begun = new List<string>();
            var publisher = new Publisher();
            // The counts are taken after one channel for this publisher has been opened and
            // closed, so the handler below is the only change between the two readings.
            using (new GlobalEventChannel<IApplicationStatePublisher>(publisher))
            {
            }
            var begins = GlobalEventChannel.GlobalBeginSubscribersWaitingForPublishers.Count;
            var ends = GlobalEventChannel.GlobalEndSubscribersWaitingForPublishers.Count;

            // A handler created and disposed at once must leave both global waiting lists at their
            // earlier sizes.
            new ApplicationStateEventHandler<string> { OnBeginBroadcast = begun.Add }.Dispose();
            Assert.Equal(begins, GlobalEventChannel.GlobalBeginSubscribersWaitingForPublishers.Count);
            Assert.Equal(ends, GlobalEventChannel.GlobalEndSubscribersWaitingForPublishers.Count);

            using (var channel = new GlobalEventChannel<IApplicationStatePublisher>(publisher))
            {
                await channel.PublishAsync(publisher, "Part.prg".AsTask());
            }
            // The disposed handler's begin callback never runs for the later broadcast.
            Assert.Empty(begun);
        }

        [Fact]
        public async Task A_publish_whose_only_subscriber_is_the_publisher_completes()
        {
            var publisher = new Publisher();

            // A plain EventChannel rather than the global one. The publisher subscribes to its own
            // channel, making it the only subscriber.
            using (var channel = new EventChannel<IApplicationStatePublisher>(publisher))
            {
                channel.Subscribe<string>(publisher, i_Task => Task.CompletedTask);
                var publish = channel.PublishAsync(publisher, "Part.prg".AsTask());

                // WhenAny against a 5-second delay turns a hang into a failure, since the publish
                // task must finish first. Its result is expected to be null when the only
                // subscriber is the publisher.
                Assert.Same(publish, await Task.WhenAny(publish, Task.Delay(5000)));
                Assert.Null(await publish);
            }
        }
    }
}
