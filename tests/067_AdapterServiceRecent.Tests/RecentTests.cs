/*
 * Records executed routines in RecentExecutedFiles and reads them back, with settings kept in
 * memory. SettingsPath points at a per-test temporary folder, so the
 * Recent/RecentExecutedFiles.xml the class writes lands there. A TestContainer holds the
 * RoutineService adapter that each entry is added under. One test reloads from the saved file
 * after deleting a routine; the other adds an entry without a path.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Adapter.Service.Recent.Models;
using Cannoli.UniversalSettings;
using Honeycomb.Tests;
using Xunit;

namespace Adapter.Service.Recent.Tests
{
    public class RecentTests : IDisposable
    {
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "recent-" + Guid.NewGuid().ToString("N"));
        private readonly TestContainer _container = new TestContainer();
        private readonly RoutineService _routines = new RoutineService();

        public RecentTests()
        {
            Directory.CreateDirectory(_folder);
            // The provider must be initialized before Settings.Set can store SettingsPath.
            Settings.Intialize(new MemorySettingsProvider { Name = "Settings" });
            Settings.Set("SettingsPath", _folder);
            _container.Adapters.Add(_routines);
        }

        public void Dispose()
        {
            // An IOException during cleanup is swallowed, so a file still held open cannot fail
            // the test.
            try { Directory.Delete(_folder, true); } catch (IOException) { }
        }

        /// <summary>
        /// Each call builds a separate instance; the reload step uses a second one to read what the
        /// first saved.
        /// </summary>
        private RecentExecutedFiles NewRecent() => new RecentExecutedFiles(_container, null, new Cannoli.v5_0.Messaging.Mediator());

        private string Routine(string i_Name)
        {
            var path = Path.Combine(_folder, i_Name);
            File.WriteAllText(path, "routine");
            return path;
        }

        [Fact]
        public async Task Executed_routines_are_recent_entries_newest_first_kept_in_RecentExecutedFiles_xml_while_their_files_exist()
        {
            var bracket = Routine("Bracket.prg");
            var block = Routine("Block.prg");
            var recent = NewRecent();

            await recent.AddRecentItem(_routines, RecentExecutedItem.RecentType.Default, "Bracket", bracket);
            // The pause separates the two additions in time for the newest-first order checked
            // below.
            Thread.Sleep(20);
            await recent.AddRecentItem(_routines, RecentExecutedItem.RecentType.Default, "Block", block);

            // The UID of each entry is the path it was added with.
            Assert.Equal(new[] { block, bracket }, recent.RecentExecutedItems.Select(i_I => i_I.UID));
            Assert.Contains(block, File.ReadAllText(Path.Combine(_folder, "Recent", "RecentExecutedFiles.xml")));

            File.Delete(block);
            var reloaded = NewRecent();
            reloaded.LoadAllWhenReady();
            // Loading finishes later on its own, so this waits up to 50 × 20 ms = 1 s for entries
            // to appear.
            for (var i = 0; i < 50 && reloaded.RecentExecutedItems.Count == 0; i++) Thread.Sleep(20);
            // Block's file was deleted before the reload, so only Bracket remains.
            Assert.Equal(new[] { bracket }, reloaded.RecentExecutedItems.Select(i_I => i_I.UID));
        }

        [Fact]
        public async Task A_recent_entry_without_a_routine_id_does_not_block_later_entries()
        {
            var block = Routine("Block.prg");
            var recent = NewRecent();

            // No path is given, so this entry's UID is null; it still ends up behind the later
            // Block entry.
            await recent.AddRecentItem(_routines, RecentExecutedItem.RecentType.Default, "Playlist");
            Thread.Sleep(20);
            await recent.AddRecentItem(_routines, RecentExecutedItem.RecentType.Default, "Block", block);

            Assert.Equal(new[] { block, null }, recent.RecentExecutedItems.Select(i_I => i_I.UID));
        }
    }
}
