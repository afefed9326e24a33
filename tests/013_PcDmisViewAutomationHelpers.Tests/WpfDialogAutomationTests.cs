/*
 * Checks how WpfDialogAutomationSupport routes the host's typed Get and Set calls, by item id, to
 * view-model properties. It converts between the host's kinds (string, bool, int, double) and the
 * property's type. A subclass fills the item list with one entry per SampleViewModel property,
 * plus one naming a property that does not exist. The test then traces rounding, sign and boolean
 * conversions through these items.
 */
using PcDmisShared;
using WpfDialogAutomation_Support;
using Xunit;

namespace PcDmisViewAutomationHelpers.Tests
{
    /// <summary>
    /// The host drives a hosted dialog by item id: Get/Set/Click go to the view model's property of the item's name,
    /// converted between the host's value kinds and the property's type.
    /// </summary>
    public class WpfDialogAutomationTests
    {
        public class SampleViewModel : ViewModelBase
        {
            public int Count { get; set; }
            public bool Enabled { get; set; }
            public double Offset { get; set; }
            public string Label { get; set; }
            public uint Mask { get; set; }
        }

        private class SampleAutomation : WpfDialogAutomationSupport
        {
            private readonly SampleViewModel _vm;

            public SampleAutomation(SampleViewModel vm) : base(null, null)
            {
                _vm = vm;
            }

            /// <summary>
            /// Ids 101 to 105 map to the five properties. Id 106 is registered but names no
            /// property, giving an item that is present yet has no value.
            /// </summary>
            protected override void FillItemList()
            {
                wpfDialogItems.Add(new WpfDialogItemProperty(101, nameof(SampleViewModel.Count), _vm, null));
                wpfDialogItems.Add(new WpfDialogItemProperty(102, nameof(SampleViewModel.Enabled), _vm, null));
                wpfDialogItems.Add(new WpfDialogItemProperty(103, nameof(SampleViewModel.Offset), _vm, null));
                wpfDialogItems.Add(new WpfDialogItemProperty(104, nameof(SampleViewModel.Label), _vm, null));
                wpfDialogItems.Add(new WpfDialogItemProperty(105, nameof(SampleViewModel.Mask), _vm, null));
                wpfDialogItems.Add(new WpfDialogItemProperty(106, "NoSuchProperty", _vm, null));
            }
        }

        [Fact]
        public void HostGetsAndSetsPropertiesByItemId()
        {
            var vm = new SampleViewModel();
            var automation = new SampleAutomation(vm);

            // A string set on an int rounds halves away from zero: "2.5" becomes 3 and "-2.5"
            // becomes -3, where banker's rounding would give 2 and -2.
            Assert.True(automation.SetStringProperty(101, "2.5"));
            Assert.Equal(3, vm.Count);
            automation.SetStringProperty(101, "-2.5");
            Assert.Equal(-3, vm.Count);
            // Writing true to an int property stores -1, and a non-zero int reads back as true.
            Assert.True(automation.SetBoolProperty(101, true));
            Assert.Equal(-1, vm.Count);
            Assert.True(automation.GetBoolProperty(101));

            // On a bool property "0" means false and any non-zero int, such as 5, means true. Read
            // as a double, true gives -1.0.
            automation.SetStringProperty(102, "0");
            Assert.False(vm.Enabled);
            automation.SetIntProperty(102, 5);
            Assert.True(vm.Enabled);
            Assert.Equal(-1.0, automation.GetDoubleProperty(102));

            automation.SetDoubleProperty(103, 1.25);
            Assert.Equal("1.25", automation.GetStringProperty(103));
            automation.SetStringProperty(104, "12.5");
            Assert.Equal(12.5, automation.GetDoubleProperty(104));
            // "-1" on a uint property wraps to uint.MaxValue (4294967295) rather than failing.
            automation.SetStringProperty(105, "-1");
            Assert.Equal(uint.MaxValue, vm.Mask);

            // Item 106 counts as present by id even though its property is absent, and reading it
            // gives null. Unknown id 999 is not present, a click on a plain property item returns
            // false, and items report enabled.
            Assert.True(automation.IsItemPresent(106));
            Assert.Null(automation.GetStringProperty(106));
            Assert.False(automation.IsItemPresent(999));
            Assert.False(automation.DoItemClick(101));
            Assert.True(automation.IsItemEnabled(101));
        }
    }
}
