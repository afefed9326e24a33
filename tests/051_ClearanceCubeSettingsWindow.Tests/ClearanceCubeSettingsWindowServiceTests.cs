/*
 * Checks both directions of the clearance-cube settings service. Set calls from the host update
 * the view model without raising any of the service's event callbacks, while the user's edits to
 * the view model do raise them. The host's face numbers map to enum members: 2 gives YMINUSFACE
 * and 5 gives ZPLUSFACE.
 */
using System.Collections.Generic;
using ClearanceCubeSettingsWindow.Services;
using ClearanceCubeSettingsWindow.Views.ClearanceCubeSettingsWindow;
using ClearanceCubeSettingsWindow.Views.ClearanceCubeSettingsWindow.Models;
using Xunit;

namespace ClearanceCubeSettingsWindow.Tests
{
    /// <summary>
    /// The host pushes the clearance-cube settings into the embedded control and hears back the user's changes only.
    /// The page itself (WPF) is not created here: the service gets the view model that its createControl would make.
    /// </summary>
    public class ClearanceCubeSettingsWindowServiceTests
    {
        [Fact]
        public void HostValuesAreNotReportedBack_UserChangesAre()
        {
            var events = new List<string>();
            var service = new ClearanceCubeSettingsWindowService
            {
                ActivateClearanceCubeMovesEvent = on => events.Add("moves " + on),
                StartingFaceSelectedEvent = face => events.Add("start " + face),
                EndingFaceSelectedEvent = face => events.Add("end " + face),
                TipsOnlyChangedEvent = () => events.Add("tips"),
            };
            var vm = new ClearanceCubeSettingsWindowViewModel(service);
            // Reflection puts vm into the service's ViewModel property, as creating the page
            // would.
            typeof(ClearanceCubeSettingsWindowService).GetProperty(nameof(service.ViewModel)).SetValue(service, vm);
            Assert.Empty(events);
            Assert.Equal(ClearanceCubeSettingsEnums.USETIPVECTOR, vm.StartingFace);

            service.SetStartingFace(2);
            service.SetEndingFace(5);
            service.SetActivateClearanceCubeMoves(false);
            Assert.Equal(ClearanceCubeSettingsEnums.YMINUSFACE, vm.StartingFace);
            Assert.Equal(ClearanceCubeSettingsEnums.ZPLUSFACE, vm.EndingFace);
            Assert.Empty(events);

            vm.StartingFace = ClearanceCubeSettingsEnums.XPLUSFACE;
            vm.EndingFace = ClearanceCubeSettingsEnums.ZPLUSFACE;
            vm.ActivateClearanceCubeMoves = true;
            vm.SelectedFilterIndex = 1;
            // EndingFace already held ZPLUSFACE from the host, so setting it again raises no "end"
            // event. XPLUSFACE is reported as face 1, and selecting filter index 1 raises
            // TipsOnlyChanged and makes GetTipCommandsOnly return true.
            Assert.Equal(new[] { "start 1", "moves True", "tips" }, events);
            Assert.True(service.GetTipCommandsOnly());
        }
    }
}
