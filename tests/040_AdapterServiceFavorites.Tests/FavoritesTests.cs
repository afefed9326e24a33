/*
 * Tests FavoritesContainer and the details view model over a temporary settings path. Favourites
 * are written to Favorites/Favorites.xml under that path, and Load on a freshly built container
 * reads them back, which is how each check sees what was saved. Routine files are real files in
 * the same folder, looked up through RoutineService, so a favourite whose file is deleted is
 * dropped on load.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using Adapter.Service.Favorites.Models;
using Cannoli.UniversalSettings;
using Honeycomb.Tests;
using Xunit;

namespace Adapter.Service.Favorites.Tests
{
    public class FavoritesTests : IDisposable
    {
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "favorites-" + Guid.NewGuid().ToString("N"));
        private readonly TestContainer _container = new TestContainer();
        private readonly RoutineService _routines = new RoutineService();

        public FavoritesTests()
        {
            Directory.CreateDirectory(_folder);
            // Settings is static: it gets in-memory storage and a SettingsPath in this test's
            // folder before any container is built.
            Settings.Intialize(new MemorySettingsProvider { Name = "Settings" });
            Settings.Set("SettingsPath", _folder);
            // Added as an adapter, the routine service appears in the container's Services.
            _container.Adapters.Add(_routines);
        }

        public void Dispose()
        {
            // An IOException is swallowed, so a file still held open does not fail the test during
            // cleanup.
            try { Directory.Delete(_folder, true); } catch (IOException) { }
        }

        private FavoritesContainer NewFavorites() => new FavoritesContainer(new Cannoli.v5_0.Messaging.Mediator(), _container, new TestTelemetry());

        [Fact]
        public async Task A_favourite_is_kept_in_Favorites_xml_under_its_nickname_and_toggled_off_again()
        {
            var path = Path.Combine(_folder, "Bracket.prg");
            File.WriteAllText(path, "routine");
            var routine = new RoutineNode(path, _routines);

            var favorites = NewFavorites();
            // ToggleFavorite returns true when it adds; the second argument is the nickname, later
            // read back as the favourite's Name.
            Assert.True(await favorites.ToggleFavorite(routine, "My bracket"));

            var xml = File.ReadAllText(Path.Combine(_folder, "Favorites", "Favorites.xml"));
            Assert.Contains(path, xml);
            var reloaded = NewFavorites().Load();
            var favorite = Assert.Single(reloaded);
            Assert.Equal(path, favorite.UID);
            Assert.Equal("My bracket", favorite.Name);

            // Toggling the same node again removes it and returns false.
            Assert.False(await favorites.ToggleFavorite(routine));
            Assert.Empty(NewFavorites().Load());
        }

        [Fact]
        public async Task Pressing_favourite_twice_on_a_partly_favourite_selection_adds_then_removes_them_all()
        {
            var nodes = new[] { "A.prg", "B.prg" }.Select(n => Path.Combine(_folder, n)).ToList();
            nodes.ForEach(p => File.WriteAllText(p, "routine"));
            var selection = nodes.Select(p => (Honeycomb.Sdk.v1_0.Adapter.Service.Nodes.INode)new RoutineNode(p, _routines)).ToList();
            var favorites = NewFavorites();
            Assert.True(await favorites.ToggleFavorite(selection[0]));
            var details = new Adapter.Service.Favorites.Views.FavoritesDetailsScopeView.FavoritesDetailsScopeViewModel(_container, favorites, null);
            // The selection holds A, already a favourite, and B, not yet one.
            details.SetSelectedItems(selection);

            // With a mixed selection the first press makes every item a favourite; the second,
            // with all of them favourites, removes them all.
            await details.OnFavoriteChangedCommandAsync();
            Assert.Equal(2, NewFavorites().Load().Count);
            await details.OnFavoriteChangedCommandAsync();
            Assert.Empty(NewFavorites().Load());
        }

        [Fact]
        public async Task A_favourite_whose_file_is_gone_is_left_out_when_loaded()
        {
            var path = Path.Combine(_folder, "Gone.prg");
            File.WriteAllText(path, "routine");
            Assert.True(await NewFavorites().ToggleFavorite(new RoutineNode(path, _routines)));

            File.Delete(path);

            // The favourite is still stored, but Load leaves it out because the lookup by its path
            // now gives null.
            Assert.Empty(NewFavorites().Load());
        }
    }
}
