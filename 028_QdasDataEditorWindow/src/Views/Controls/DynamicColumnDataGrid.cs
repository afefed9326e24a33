/*
 * A DataGrid that keeps its XAML-declared columns and adds or removes further columns as strings
 * enter or leave a bound header collection. Each header is matched by key to an entry in a bound
 * source list. That entry's position gives the row item path the column binds to, and its options
 * decide between a combo box and a text column. The grid subscribes to the header collection once,
 * in OnInitialized. It records how many columns existed then, so a reset removes only the added
 * ones.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Collections;
using System.Collections.Specialized;

using System.Windows.Controls;
using System.Windows;
using System.Windows.Input;
using System.Windows.Data;

using QdasDataEditorWindow.Views.QdasDataEditorPage.Models;

namespace QdasDataEditorWindow.Views.Controls
{
    public class DynamicColumnDataGrid : DataGrid
    {
        /// <summary>
        /// Number of columns present at initialization; columns at or after this index are the
        /// added ones. It stays -1 until OnInitialized runs.
        /// </summary>
        private int fixedColumnCount = -1;

        public DynamicColumnDataGrid()
        {
        }

        public static readonly DependencyProperty CustomizedColumnsHeadersProperty
            = DependencyProperty.Register("CustomizedColumnsHeaders", typeof(ObservableCollection<string>),
                                          typeof(DynamicColumnDataGrid), new PropertyMetadata());

        public ObservableCollection<string> CustomizedColumnsHeaders
        {
            get => GetValue(CustomizedColumnsHeadersProperty) as ObservableCollection<string>;
            set => SetValue(CustomizedColumnsHeadersProperty, value);
        }

        /// <summary>
        /// Key/options pairs; a header's position in this list is also the index used in that
        /// column's cell binding path.
        /// </summary>
        public static readonly DependencyProperty CustomizedColumnsSourceProperty
            = DependencyProperty.Register("CustomizedColumnsSource", typeof(ObservableCollection<KeyValuePair<string, ObservableCollection<string>>>),
                                          typeof(DynamicColumnDataGrid), new PropertyMetadata());

        public ObservableCollection<KeyValuePair<string, ObservableCollection<string>>> CustomizedColumnsSource
        {
            get => GetValue(CustomizedColumnsSourceProperty) as ObservableCollection<KeyValuePair<string, ObservableCollection<string>>>;
            set => SetValue(CustomizedColumnsSourceProperty, value);
        }

        /// <summary>
        /// Row property indexed per column; when it is null, columns are built with an empty
        /// binding path.
        /// </summary>
        public static readonly DependencyProperty CustomizedColumnSourcePathProperty
            = DependencyProperty.Register("CustomizedColumnPropertyName", typeof(string),
                                          typeof(DynamicColumnDataGrid), new PropertyMetadata());

        public string CustomizedColumnSourcePath
        {
            get => GetValue(CustomizedColumnSourcePathProperty) as string;
            set => SetValue(CustomizedColumnSourcePathProperty, value);
        }

        /// <summary>
        /// Optional path appended after the indexed item to reach the value a cell shows and edits.
        /// </summary>
        public static readonly DependencyProperty CusColumnCellSelectedItemPathProperty
            = DependencyProperty.Register("CusColumnSelectedItemPropertyName", typeof(string),
                                          typeof(DynamicColumnDataGrid), new PropertyMetadata());

        public string CusColumnCellSelectedItemPath
        {
            get => GetValue(CusColumnCellSelectedItemPathProperty) as string;
            set => SetValue(CusColumnCellSelectedItemPathProperty, value);
        }

        /// <summary>
        /// Pixel width given to every added column.
        /// </summary>
        public static readonly DependencyProperty CusColumnWidthProperty =
            DependencyProperty.Register("CusColumnWidth", typeof(int),
                                          typeof(DynamicColumnDataGrid), new PropertyMetadata());

        public int CusColumnWidth
        {
            get { return (int)GetValue(CusColumnWidthProperty); }
            set { SetValue(CusColumnWidthProperty, value); }
        }


        //### Common Functions
        // Get the index of Source KeyValuePair by the Key.
        private int getIndexFromSource(string name)
        {
            // FirstOrDefault returns a default pair with a null Key when nothing matches, which is
            // why the key is tested instead of the pair. With duplicate keys, the first match's
            // index is returned.
            KeyValuePair<string, ObservableCollection<string>> target = CustomizedColumnsSource.
                                                            FirstOrDefault(x => x.Key == name);
                
            if (target.Key != null)
                return CustomizedColumnsSource.IndexOf(target);
            else
                return -1;
        }

        // Create TextBox type Column
        private static DataGridColumn createTextBoxColumn(string header, string selectedText, int width)
        {
            // PropertyChanged pushes each edit to the row as it happens instead of waiting for the
            // editor to lose focus.
            var selectedTextBinding = new Binding(selectedText) { UpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged };

            return new DataGridTextColumn
            {
                Binding = selectedTextBinding,
                Header = header,
                Width = width
            };
        }

        // Create ComboBox type Column
        private static DataGridColumn createComboboxColumn(string header, string selectedText, IEnumerable<string> valueOptions, int width)
        {
            var selectedTextBinding = new Binding(selectedText) { UpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged };

            // An explicit Source is needed because a DataGrid column is not in the visual tree and
            // has no DataContext to resolve a path against.
            var sourceItemsBinding = new Binding() { Source = valueOptions };

            var newColumn = new DataGridComboBoxColumn
            {
                Header = header,
                Width = width,
                SelectedItemBinding = selectedTextBinding
            };

            BindingOperations.SetBinding(newColumn, DataGridComboBoxColumn.ItemsSourceProperty, sourceItemsBinding);

            return newColumn;
        }

        // Format Binding Path
        private string formatDisplayValueText(int index)
        {
            if (CustomizedColumnSourcePath is null)
                return string.Empty;

            // For example, source path "Items", index 2 and item path "Value" give
            // "Items[2].Value"; a null item path gives just "Items[2]".
            string displayValueText = CustomizedColumnSourcePath + string.Format("[{0}]", index);

            if(CusColumnCellSelectedItemPath != null)
                displayValueText += "." + CusColumnCellSelectedItemPath;

            return displayValueText;
        }

        // Operation if CustomizedColumnsHeaders Changed
        private void CustomizedColumnsHeaders_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            switch (e.Action)
            {
                case NotifyCollectionChangedAction.Add:
                    foreach (object newItem in e.NewItems)
                    {
                        string columnHeader = newItem as string;
                        // Each added header must have a key in CustomizedColumnsSource. Its index
                        // there is reused as the row item index, so every row's items must be
                        // ordered like the source list.
                        int targetSourceKeyIndex = getIndexFromSource(columnHeader);
                        var targetSourceKeyComboboxOptions = CustomizedColumnsSource[targetSourceKeyIndex];

                        string displayValueText = formatDisplayValueText(targetSourceKeyIndex);

                        DataGridColumn newColumn;
                        // A source with at least one option becomes a combo box column; an empty
                        // options list gives a free text column.
                        if(targetSourceKeyComboboxOptions.Value.Count > 0)
                            newColumn = createComboboxColumn(columnHeader, displayValueText, targetSourceKeyComboboxOptions.Value, CusColumnWidth);
                        else
                            newColumn = createTextBoxColumn(columnHeader, displayValueText, CusColumnWidth);

                        Columns.Add(newColumn);
                    }
                    break;

                case NotifyCollectionChangedAction.Remove:
                    // For customized columns (not fixed columns)

                    foreach (object removedItem in e.OldItems)
                    {
                        string removedString = removedItem as string;
                        // Columns are matched by header text, and only the first match is removed;
                        // a header with no column is ignored.
                        var targetRemovedColumn = Columns.FirstOrDefault(x => x.Header.ToString() == removedString);
                        if (targetRemovedColumn != default)
                        {
                            Columns.Remove(targetRemovedColumn);
                        }
                    }

                    break;

                case NotifyCollectionChangedAction.Reset:
                    // Remove all customized columns before "source" being reseted
                    // For customized columns (not fixed columns)

                    while (fixedColumnCount < Columns.Count)
                    {
                        Columns.RemoveAt(fixedColumnCount);
                    }

                    break;

                // Move and Replace are not handled, so reordering or replacing a header leaves the
                // columns unchanged.
                default:
                    return;
            }
        }


        protected override void OnInitialized(EventArgs e)
        {
            // OnInitialized() is called before XAML Loaded
            base.OnInitialized(e);

            // XAML-declared columns already exist at this point, so their count marks where added
            // columns begin.
            fixedColumnCount = Columns.Count;

            // Only the header collection present now is observed, so it must be bound before
            // initialization and then changed in place rather than replaced.
            if (CustomizedColumnsHeaders != null)
                CustomizedColumnsHeaders.CollectionChanged += new NotifyCollectionChangedEventHandler(CustomizedColumnsHeaders_CollectionChanged);
        }
    }
}
