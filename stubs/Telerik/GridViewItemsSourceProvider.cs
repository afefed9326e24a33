// Stand-in for Telerik UI for WPF's GridViewItemsSourceProvider (Telerik.Windows.Controls.MultiColumnComboBox): the
// items and columns of a RadMultiColumnComboBox's drop-down grid, with its text-search settings.
using System.Collections;
using System.Collections.ObjectModel;
using System.Windows;

namespace Telerik.Windows.Controls.MultiColumnComboBox
{
    public enum TextSearchMode
    {
        Contains,
        StartsWith,
        ContainsCaseSensitive,
        StartsWithCaseSensitive,
    }

    /// <summary>What hands a RadMultiColumnComboBox its items.</summary>
    public abstract class ItemsSourceProviderBase : FrameworkElement
    {
        public static readonly DependencyProperty ItemsSourceProperty =
            DependencyProperty.Register(nameof(ItemsSource), typeof(IEnumerable), typeof(ItemsSourceProviderBase));
        public static readonly DependencyProperty SelectedItemProperty =
            DependencyProperty.Register(nameof(SelectedItem), typeof(object), typeof(ItemsSourceProviderBase),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault));

        public IEnumerable ItemsSource
        {
            get { return (IEnumerable)GetValue(ItemsSourceProperty); }
            set { SetValue(ItemsSourceProperty, value); }
        }

        public object SelectedItem
        {
            get { return GetValue(SelectedItemProperty); }
            set { SetValue(SelectedItemProperty, value); }
        }
    }

    public class GridViewItemsSourceProvider : ItemsSourceProviderBase
    {
        public bool IsTextSearchEnabled { get; set; }

        public TextSearchMode TextSearchMode { get; set; }

        public bool AutoGenerateColumns { get; set; } = true;

        /// <summary>The grid's columns in display order.</summary>
        public ObservableCollection<GridViewColumn> Columns { get; } = new ObservableCollection<GridViewColumn>();
    }

    /// <summary>A column of the drop-down grid that shows one member of each item.</summary>
    public class MultiColumnComboBoxColumn : GridViewDataColumn
    {
    }
}
