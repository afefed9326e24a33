// Stand-in for Telerik UI for WPF's RadMultiColumnComboBox: a drop-down whose items come from its ItemsSourceProvider
// (a grid of columns), with the selection of a combo box (ItemsSource, SelectedValue, SelectedValuePath) and the
// SelectionChanged event of Telerik's SelectionChangeEventArgs.
using System;
using System.Collections;
using System.Windows;
using System.Windows.Controls;
using Telerik.Windows.Controls.MultiColumnComboBox;

namespace Telerik.Windows.Controls
{
    /// <summary>
    /// Selection flows one way in this stub. Setting SelectedItem copies the property that
    /// SelectedValuePath names from the new item into SelectedValue, then raises SelectionChanged
    /// with one-item or empty lists. Setting SelectedValue, ItemsSource or the provider selects
    /// nothing.
    /// </summary>
    public delegate void SelectionChangeEventHandler(object sender, SelectionChangeEventArgs e);

    /// <summary>The items a selection added and removed.</summary>
    public class SelectionChangeEventArgs : RoutedEventArgs
    {
        public SelectionChangeEventArgs(IList removedItems, IList addedItems)
        {
            RemovedItems = removedItems;
            AddedItems = addedItems;
        }

        public IList AddedItems { get; }
        public IList RemovedItems { get; }
    }

    public class RadMultiColumnComboBox : Control
    {
        public static readonly DependencyProperty ItemsSourceProperty =
            DependencyProperty.Register(nameof(ItemsSource), typeof(IEnumerable), typeof(RadMultiColumnComboBox));
        public static readonly DependencyProperty SelectedValueProperty =
            DependencyProperty.Register(nameof(SelectedValue), typeof(object), typeof(RadMultiColumnComboBox),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault));
        public static readonly DependencyProperty SelectedValuePathProperty =
            DependencyProperty.Register(nameof(SelectedValuePath), typeof(string), typeof(RadMultiColumnComboBox));
        public static readonly DependencyProperty SelectedItemProperty =
            DependencyProperty.Register(nameof(SelectedItem), typeof(object), typeof(RadMultiColumnComboBox),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnSelectedItemChanged));
        public static readonly DependencyProperty IsDropDownOpenProperty =
            DependencyProperty.Register(nameof(IsDropDownOpen), typeof(bool), typeof(RadMultiColumnComboBox));

        public IEnumerable ItemsSource
        {
            get { return (IEnumerable)GetValue(ItemsSourceProperty); }
            set { SetValue(ItemsSourceProperty, value); }
        }

        public object SelectedValue
        {
            get { return GetValue(SelectedValueProperty); }
            set { SetValue(SelectedValueProperty, value); }
        }

        public string SelectedValuePath
        {
            get { return (string)GetValue(SelectedValuePathProperty); }
            set { SetValue(SelectedValuePathProperty, value); }
        }

        public object SelectedItem
        {
            get { return GetValue(SelectedItemProperty); }
            set { SetValue(SelectedItemProperty, value); }
        }

        public bool IsDropDownOpen
        {
            get { return (bool)GetValue(IsDropDownOpenProperty); }
            set { SetValue(IsDropDownOpenProperty, value); }
        }

        /// <summary>Where the items and the columns come from.</summary>
        public ItemsSourceProviderBase ItemsSourceProvider { get; set; }

        public event SelectionChangeEventHandler SelectionChanged;

        public void CloseDropDown()
        {
            IsDropDownOpen = false;
        }

        private static void OnSelectedItemChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var comboBox = (RadMultiColumnComboBox)d;
            if (!string.IsNullOrEmpty(comboBox.SelectedValuePath) && e.NewValue != null)
            {
                // A path naming no public property of the item sets SelectedValue to null, and a
                // null item leaves it unchanged.
                comboBox.SelectedValue = e.NewValue.GetType().GetProperty(comboBox.SelectedValuePath)?.GetValue(e.NewValue);
            }
            comboBox.SelectionChanged?.Invoke(comboBox, new SelectionChangeEventArgs(
                e.OldValue == null ? new object[0] : new[] { e.OldValue }, e.NewValue == null ? new object[0] : new[] { e.NewValue }));
        }
    }
}
