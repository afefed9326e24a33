/*
 * Checks the managed side of embedding a control in a native window. It covers a control service
 * derived from BaseManagedControlService, the singleton container that maps window handles to
 * services, and the shared resource strings. CountingControlService counts createControl calls, so
 * the test can see that getControl creates the control once and then reuses it.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Windows;
using PcDmisShared.Properties;
using Xunit;

namespace PcDmisShared.Tests
{
    /// <summary>
    /// What the native host does with an embedded managed control: it asks the control service for the control, sizes
    /// it in pixels and keeps the service under its window handle.
    /// </summary>
    public class HostedControlTests
    {
        /// <summary>
        /// Counts how often the base class asks for a control, and returns a new FrameworkElement
        /// each time.
        /// </summary>
        private class CountingControlService : BaseManagedControlService
        {
            public int Created;

            protected override FrameworkElement createControl()
            {
                Created++;
                return new FrameworkElement();
            }
        }

        [Fact]
        public void GetControl_CreatesTheControlOnce_AndResizeTurnsPixelsIntoDeviceIndependentUnits()
        {
            var service = new CountingControlService();

            // A second getControl returns the same element and Created stays at 1, so
            // createControl runs only on the first request.
            FrameworkElement first = service.getControl();
            Assert.Same(first, service.getControl());
            Assert.Equal(1, service.Created);

            // resize takes pixels and sets the size in device-independent units at 96 per inch. At
            // 144 DPI, 300 pixels become 300 * 96 / 144 = 200 units. The expected values use the
            // screen's own DPI, so the test holds on any display.
            service.resize(300, 150);
            Graphics screen = Graphics.FromHwnd(IntPtr.Zero);
            Assert.Equal(300 * (96 / screen.DpiX), first.Width, 3);
            Assert.Equal(150 * (96 / screen.DpiY), first.Height, 3);
        }

        [Fact]
        public void Container_GivesTheServiceOfAHandle_UntilItIsRemoved()
        {
            // getInstance returns the same container each time, so a handle added here stays
            // registered until it is removed.
            var container = ManagedControlServiceContainer.getInstance();
            var service = new CountingControlService();
            var handle = new IntPtr(0x87001);

            container.addControlService(handle, service);
            Assert.Same(service, container.getControlService(handle));
            Assert.Same(container, ManagedControlServiceContainer.getInstance());
            // A handle that was never added gives null rather than throwing.
            Assert.Null(container.getControlService(new IntPtr(0x87002)));

            container.removeControlService(handle);
            Assert.Null(container.getControlService(handle));
            // Removing a handle a second time is expected not to throw.
            container.removeControlService(handle);
        }

        [Fact]
        public void SharedStrings_AreAllThere_AndTheFormattedOnesTakeTheirValues()
        {
            // Every public static string property of Resources must return non-empty text for the
            // current culture.
            var missing = typeof(Resources).GetProperties(BindingFlags.Public | BindingFlags.Static)
                .Where(p => p.PropertyType == typeof(string))
                .Where(p => string.IsNullOrEmpty((string)p.GetValue(null)))
                .Select(p => p.Name).ToList();
            Assert.Empty(missing);

            // TemperatureInRangeValidation is filled with 15, C, 25 and C in that order. The test
            // checks only that both numbers appear in the result.
            string text = string.Format(CultureInfo.InvariantCulture, Resources.TemperatureInRangeValidation, 15, "C", 25, "C");
            Assert.Contains("15", text);
            Assert.Contains("25", text);
        }
    }
}
