using System.Collections.Generic;
using System.Linq;
using DimensionSharedViews.Models;
using SimultaneousToleranceView.Models;
using SimultaneousToleranceView.Services;
using Xunit;

namespace SimultaneousToleranceView.Tests
{
    /// <summary>
    /// The host fills the dialog with tolerances (some already picked, with their numbers), its rule greys those that
    /// don't go with the first pick, the search narrows the list, and OK hands back the ID and the picks in order.
    /// The window (WPF) is not opened: the service gets the model that GetMainWindow would make.
    /// </summary>
    public class SimultaneousToleranceTests
    {
        [Fact]
        public void PicksAreNumberedInOrder_MisfitsGreyed_AndOkReportsTheOrder()
        {
            var service = new SimultaneousToleranceViewService();
            var model = new MainWindowModel(service);
            service.MainWindowModel = model;
            string okId = null;
            List<ulong> okIds = null;
            service.OnOk = (id, ids) => { okId = id; okIds = ids; };
            // host rule: only flatness (even ids) goes with a flatness first pick
            service.IsToleranceCommandAllowedAsperFirstSelection = (first, candidate) => first == 0 || first % 2 == candidate % 2;

            service.AddGeometricTolerance(10, (int)ToleranceSymbolType.Flatness, "FLAT1", true, 2);
            service.AddGeometricTolerance(12, (int)ToleranceSymbolType.Flatness, "FLAT2", true, 1);
            service.AddGeometricTolerance(13, (int)ToleranceSymbolType.Position, "POS1", false, 0);
            service.AddGeometricTolerance(14, (int)ToleranceSymbolType.Flatness, "Flat3", false, 0);
            service.AddGeometricTolerance(15, 999, "unknown type", false, 0);
            service.SetID("SIM1");

            model.OnLoaded();
            Assert.Equal(4, model.Tolerances.Count);
            Assert.Equal(new[] { true, true, false, true }, model.Tolerances.Select(t => t.IsMatched));

            model.SearchText = "flat";
            Assert.Equal(new[] { true, true, false, true }, model.Tolerances.Select(t => t.IsMatched));
            model.SearchText = "FLAT2";
            Assert.Equal(new[] { false, true, false, false }, model.Tolerances.Select(t => t.IsMatched));
            model.SearchedTextChangedCommand.Execute("");
            Assert.Equal("", model.SearchText);

            // the user picks FLAT3 first, then FLAT1
            model.TolerancesSelectCommand.Execute(new List<ToleranceViewItem> { model.Tolerances[3], model.Tolerances[0] });
            Assert.Equal(new int?[] { 2, null, null, 1 }, model.Tolerances.Select(t => t.SelectedIndex));

            model.OkCommand.Execute(null);
            Assert.Equal("SIM1", okId);
            Assert.Equal(new ulong[] { 14, 10 }, okIds);
        }

        [Fact]
        public void PreselectedItems_AreReportedByTheirNumbers_OnLoad()
        {
            var service = new SimultaneousToleranceViewService();
            var model = new MainWindowModel(service);
            service.MainWindowModel = model;
            List<ulong> selection = null;
            service.OnChangedSelection = ids => selection = ids;

            service.AddGeometricTolerance(1, (int)ToleranceSymbolType.Flatness, "A", true, 3);
            service.AddGeometricTolerance(2, (int)ToleranceSymbolType.Flatness, "B", true, 1);
            service.AddGeometricTolerance(3, (int)ToleranceSymbolType.Flatness, "C", true, 2);
            Assert.All(model.Tolerances, t => Assert.False(t.IsSelected));

            model.OnLoaded();
            Assert.Equal(new ulong[] { 2, 3, 1 }, selection);
            Assert.All(model.Tolerances, t => Assert.True(t.IsSelected));
        }
    }
}
