/*
 * Checks the discover service and its routine nodes against a local web server, which each test
 * fills with JSON catalogs, HTML pages or files before calling the code under test. The
 * constructor stores the server's URL under the "DiscoverServer" setting, so every request the
 * service makes goes to that server. The catalog paths begin with "/Host/2024", matching the name
 * and version that the Host class reports. Catalog loading must come before reading articles or
 * routines. Dispose stops the server and deletes the download folder.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;
using Adapter.Service.Discover.Embedded;
using Adapter.Service.Discover.Models;
using Adapter.Service.Discover.Services;
using Adapter.Service.Discover.Services.WebServices;
using Cannoli.UniversalSettings;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_2.HostApplication;
using Honeycomb.Tests;
using Xunit;

namespace Adapter.Service.Discover.Tests
{
    public class DiscoverTests : IDisposable
    {
        /// <summary>
        /// xUnit creates a new class instance for each test, so each test gets its own server on a
        /// fresh port with no pages from other tests.
        /// </summary>
        private readonly LocalWebServer _server = new LocalWebServer();
        /// <summary>
        /// The GUID in "N" format (32 hex digits) gives each test its own download folder, so runs
        /// never see each other's files.
        /// </summary>
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "discover-" + Guid.NewGuid().ToString("N"));

        /// <summary>
        /// Fixed host information; its name and 2024 version produce the "/Host/2024/..." prefix of
        /// the catalog paths registered in the tests.
        /// </summary>
        private class Host : IHostApplicationInfo
        {
            public string Name => "Host";
            public string VersionName => "2024";
            public long MajorVersion => 2024;
            public long MinorVersion => 1;
            public long BuildNumber => 0;
            public DateTime VersionDate => new DateTime(2024, 1, 1);
            public string FullName => "Host 2024";
        }

        public DiscoverTests()
        {
            // An in-memory settings provider keeps the tests from reading or writing real
            // settings; it has to be in place before the server URL is stored.
            Settings.Intialize(new MemorySettingsProvider { Name = "Settings" });
            Settings.Set("Settings", "DiscoverServer", _server.Url);
        }

        public void Dispose()
        {
            _server.Dispose();
            // DirectoryNotFoundException is an IOException, so a test that never created the
            // folder still disposes cleanly.
            try { Directory.Delete(_folder, true); } catch (IOException) { }
        }

        [Fact]
        public async Task Articles_and_sample_routines_are_read_from_the_pages_the_catalogs_of_this_host_name()
        {
            // Each feed entry pairs a page URL with XPath expressions: Body selects one node per
            // article ("//li"), and the other fields are evaluated relative to that node, for
            // example "a/@href" for the link.
            _server.Add("/Host/2024/DiscoverFeeds.json", "{\"Feeds\":[{\"Url\":\"" + _server.Url + "/articles\",\"Definition\":{\"Body\":\"//li\",\"Title\":\"b\",\"Description\":\"i\",\"Image\":\"img/@src\",\"Link\":\"a/@href\",\"Tag\":\"u\"}}]}");
            _server.Add("/articles", "<ul><li><b>Probe news</b><i>Faster</i><img src='" + _server.Url + "/p.png'/><a href='" + _server.Url + "/news'>x</a><u>Hardware</u></li></ul>");
            // The routine catalog uses the "FeedsRoutine" key and adds a Routine path (the link's
            // href) and a Scripting path to the feed fields.
            _server.Add("/Host/2024/DiscoverRoutines.json", "{\"FeedsRoutine\":[{\"Url\":\"" + _server.Url + "/routines\",\"Definition\":{\"Body\":\"//li\",\"Title\":\"b\",\"Description\":\"i\",\"Image\":\"img/@src\",\"Tag\":\"u\",\"Routine\":\"a/@href\",\"Scripting\":\"s\"}}]}");
            _server.Add("/routines", "<ul><li><b>Bracket</b><i>A sample</i><img src='" + _server.Url + "/b.png'/><u>Samples</u><a href='" + _server.Url + "/files/Bracket.prg'>x</a><s>No</s></li></ul>");
            var service = new WebContentService(new Host());

            // The configuration must be loaded before GetArticles, which works from the feeds in
            // that catalog.
            await service.LoadFeedConfiguration(new HttpService());
            var article = Assert.Single(await service.GetArticles());
            Assert.Equal("Probe news", article.Title);
            Assert.Equal(_server.Url + "/news", article.Link);

            await service.LoadRoutinesConfiguration(new HttpService());
            var routine = Assert.Single(await service.GetRoutines());
            Assert.Equal("Bracket", routine.Title);
            // RoutineName holds the full href taken through the Routine XPath, not just the file
            // name.
            Assert.Equal(_server.Url + "/files/Bracket.prg", routine.RoutineName);
            Assert.Equal("Samples", routine.Tag);
        }

        [Fact]
        public async Task A_sample_routine_is_downloaded_into_its_local_folder_only_when_the_server_has_it()
        {
            _server.Add("/files/Bracket.prg", "PART/BRACKET");
            // FileName is a URL; Download saves the file into LocalPath under the URL's last
            // segment, as the check on "Bracket.prg" shows.
            var routine = new DiscoveryRoutineNode { Name = "Bracket", FileName = _server.Url + "/files/Bracket.prg", LocalPath = _folder };
            var missing = new DiscoveryRoutineNode { Name = "Gone", FileName = _server.Url + "/files/Gone.prg", LocalPath = _folder };

            // Before the download the folder does not exist yet, so the node reports the file as
            // missing.
            Assert.False(routine.IsDownloaded);
            Assert.True(await routine.Download());
            Assert.True(routine.IsDownloaded);
            Assert.Equal("PART/BRACKET", File.ReadAllText(Path.Combine(_folder, "Bracket.prg")));

            // Gone.prg is not registered, so the server answers 404; Download then returns false
            // and writes no file.
            Assert.False(await missing.Download());
            Assert.False(File.Exists(Path.Combine(_folder, "Gone.prg")));
        }

        [Fact]
        public void The_download_tile_acts_on_the_routine_it_is_given_after_a_downloaded_one()
        {
            // The file is written straight to disk, so the first node counts as downloaded without
            // any request.
            Directory.CreateDirectory(_folder);
            File.WriteAllText(Path.Combine(_folder, "Bracket.prg"), "PART/BRACKET");
            var downloaded = new DiscoveryRoutineNode { Name = "Bracket", FileName = _server.Url + "/files/Bracket.prg", LocalPath = _folder };
            var other = new DiscoveryRoutineNode { Name = "Housing", FileName = _server.Url + "/files/Housing.prg", LocalPath = _folder };
            // The tile is built with null dependencies; ValidateSelected, CanExecute and
            // ValidateMouseOver do not use them in these tests.
            var tile = new EmbeddedDownloadRoutineItem(null, null, null, null);

            Assert.True(tile.ValidateSelected(new List<INode> { downloaded }));
            Assert.True(tile.IsDownloaded);
            // CanExecute switches the tile to the node it is given and recomputes IsDownloaded for
            // it; Housing.prg is not on disk, so the result becomes false.
            Assert.True(tile.CanExecute(other));
            Assert.Same(other, tile.SelectedNode);
            Assert.False(tile.IsDownloaded);
        }

        [Fact]
        public void The_download_tile_accepts_a_routine_without_a_file_name()
        {
            var tile = new EmbeddedDownloadRoutineItem(null, null, null, null);
            var routine = new DiscoveryRoutineNode { Name = "Bracket", LocalPath = _folder };

            // With no FileName the node is still accepted, but it does not count as downloaded.
            Assert.True(tile.ValidateMouseOver(routine));
            Assert.False(tile.IsDownloaded);
        }

        [Fact]
        public void The_discover_server_is_online_when_it_answers_its_online_check()
        {
            // IsOnline is static and reads the server from settings; until "/_OnlineCheck.json" is
            // added the server answers 404, so the check is false.
            Assert.False(WebContentService.IsOnline());
            _server.Add("/_OnlineCheck.json", "{}");
            Assert.True(WebContentService.IsOnline());
        }
    }
}
