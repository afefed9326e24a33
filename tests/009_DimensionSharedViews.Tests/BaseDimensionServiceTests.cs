/*
 * Exercises the gate in BaseDimensionService that decides whether an edit reaches the host.
 * RaiseEvent runs its action only when IsLoaded and IsRaiseEventNeeded are both true.
 * InvokeWithoutRaisingEvent turns the second flag off for the length of its action.
 */
using System.Collections.Generic;
using System.Windows;
using DimensionSharedViews.Services;
using Xunit;

namespace DimensionSharedViews.Tests
{
    /// <summary>
    /// A dimension dialog's service tells the host of the user's edits through RaiseEvent; while the host itself sets
    /// values (InvokeWithoutRaisingEvent) nothing goes back to it.
    /// </summary>
    public class BaseDimensionServiceTests
    {
        /// <summary>
        /// Minimal concrete subclass: the two abstract members are stubbed so the service can be
        /// created with no window.
        /// </summary>
        private class DimensionService : BaseDimensionService
        {
            protected override bool IsModalDialog() => true;

            protected override Window GetMainWindow(bool i_IsEditMode) => null;
        }

        [Fact]
        public void RaiseEvent_ReachesTheHostOnlyWhenLoadedAndWanted()
        {
            var service = new DimensionService();
            var raised = new List<string>();

            service.IsRaiseEventNeeded = true;
            service.RaiseEvent(() => raised.Add("not loaded"));
            service.IsLoaded = true;
            service.IsRaiseEventNeeded = false;
            service.RaiseEvent(() => raised.Add("not wanted"));
            service.IsRaiseEventNeeded = true;
            service.RaiseEvent(() => raised.Add("sent"));
            // A null action is expected to be ignored rather than throw.
            service.RaiseEvent(null);

            Assert.Equal(new[] { "sent" }, raised);
        }

        [Fact]
        public void InvokeWithoutRaisingEvent_SilencesTheHostDuringTheAction_ThenRestoresTheFlag()
        {
            var service = new DimensionService { IsLoaded = true, IsRaiseEventNeeded = true };
            var raised = new List<string>();

            service.InvokeWithoutRaisingEvent(() => service.RaiseEvent(() => raised.Add("inside")));
            service.RaiseEvent(() => raised.Add("after"));

            Assert.Equal(new[] { "after" }, raised);
            // The flag is true again afterwards, so the earlier value is restored rather than left
            // off.
            Assert.True(service.IsRaiseEventNeeded);
        }
    }
}
