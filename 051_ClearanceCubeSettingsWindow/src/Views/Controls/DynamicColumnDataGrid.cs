/*
 * Extends the WPF data grid with columns created at run time from a list of header names. On
 * initialization it counts the columns declared in markup and keeps them. Each header later added
 * to CustomizedColumnsHeaders is looked up by key in CustomizedColumnsSource. It becomes a combo
 * box column if its preset list has entries and a text column otherwise, and is bound to a path
 * built from the two path properties. Removing a header drops the matching column, and a reset
 * drops every column after the fixed ones.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;

namespace ClearanceCubeSettingsWindow.Views.Controls
{
    public class DynamicColumnDataGrid : DataGrid
    {
        /// <summary>
        /// Header names whose changes drive column creation; only the collection present at
        /// initialization is watched.
        /// </summary>
        public ObservableCollection<string> CustomizedColumnsHeaders
        {
            get
            {
                return GetValue(CustomizedColumnsHeadersProperty) as ObservableCollection<string>;
            }
            set
            {
                SetValue(CustomizedColumnsHeadersProperty, value);
            }
        }
        public static readonly DependencyProperty CustomizedColumnsHeadersProperty =
            DependencyProperty.Register("CustomizedColumnsHeaders", typeof(ObservableCollection<string>), typeof(DynamicColumnDataGrid), new PropertyMetadata());

        /// <summary>
        /// Pairs of header name and preset values; an empty value list means free text entry. Each
        /// header must have a pair here before it is added to the header collection.
        /// </summary>
        public ObservableCollection<KeyValuePair<string, ObservableCollection<string>>> CustomizedColumnsSource
        {
            get
            {
                return GetValue(CustomizedColumnsSourceProperty) as ObservableCollection<KeyValuePair<string, ObservableCollection<string>>>;
            }
            set
            {
                SetValue(CustomizedColumnsSourceProperty, value);
            }
        }
        public static readonly DependencyProperty CustomizedColumnsSourceProperty =
            DependencyProperty.Register("CustomizedColumnsSource", typeof(ObservableCollection<KeyValuePair<string, ObservableCollection<string>>>), typeof(DynamicColumnDataGrid), new PropertyMetadata());

        public string CustomizedColumnSourcePath
        {
            get
            {
                return GetValue(CustomizedColumnSourcePathProperty) as string;
            }
            set
            {
                SetValue(CustomizedColumnSourcePathProperty, value);
            }
        }
        public static readonly DependencyProperty CustomizedColumnSourcePathProperty =
            DependencyProperty.Register("CustomizedColumnPropertyName", typeof(string), typeof(DynamicColumnDataGrid), new PropertyMetadata());

        /// <summary>
        /// Optional member appended after the indexed element in each generated column's binding
        /// path.
        /// </summary>
        public string CusColumnCellSelectedItemPath
        {
            get
            {
                return GetValue(CusColumnCellSelectedItemPathProperty) as string;
            }
            set
            {
                SetValue(CusColumnCellSelectedItemPathProperty, value);
            }
        }
        public static readonly DependencyProperty CusColumnCellSelectedItemPathProperty =
            DependencyProperty.Register("CusColumnSelectedItemPropertyName", typeof(string), typeof(DynamicColumnDataGrid), new PropertyMetadata());

        /// <summary>
        /// Width given to every generated column; with no value set it is 0.
        /// </summary>
        public int CusColumnWidth
        {
            get
            {
                return (int)GetValue(CusColumnWidthProperty);
            }
            set
            {
                SetValue(CusColumnWidthProperty, value);
            }
        }
        public static readonly DependencyProperty CusColumnWidthProperty =
            DependencyProperty.Register("CusColumnWidth", typeof(int), typeof(DynamicColumnDataGrid), new PropertyMetadata());

        /// <summary>
        /// Number of columns declared in markup, recorded in OnInitialized; a reset removes only
        /// the columns after these.
        /// </summary>
        private int fixedColumnCount = -1;

        /// <summary>
        /// FirstOrDefault yields a pair with a null key when nothing matches, which is how a miss
        /// is told apart; with duplicate keys, the position of the first match is returned.
        /// </summary>
        private int getIndexFromSource(string name)
        {
            var result = CustomizedColumnsSource.FirstOrDefault(x => x.Key == name);
            if (result.Key != null)
            {
                return CustomizedColumnsSource.IndexOf(result);
            }
            return -1;
        }

        private static DataGridColumn createTextBoxColumn(string header, string selectedText, int width)
        {
            // PropertyChanged pushes each keystroke to the row instead of waiting for the cell to
            // lose focus.
            var Binding = new Binding(selectedText)
            {
                UpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged
            };
            var textColumn = new DataGridTextColumn
            {
                Binding = Binding,
                Header = header,
                Width = width
            };
            return textColumn;
        }

        /// <summary>
        /// ItemsSource is set through a binding whose Source is the preset list, and the selected
        /// item is written back to the row along the given path as soon as it changes.
        /// </summary>
        private static DataGridColumn createComboboxColumn(string header, string selectedText, IEnumerable<string> valueOptions, int width)
        {
            var Binding = new Binding(selectedText)
            {
                UpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged
            };
            var itemsBinding = new Binding
            {
                Source = valueOptions
            };
            var comboboxColumn = new DataGridComboBoxColumn
            {
                Header = header,
                Width = width,
                SelectedItemBinding = Binding
            };
            BindingOperations.SetBinding(comboboxColumn, DataGridComboBoxColumn.ItemsSourceProperty, itemsBinding);
            return comboboxColumn;
        }

        /// <summary>
        /// Builds the binding path for the column at this index. For example, path Values, index 2
        /// and item path Text give Values[2].Text. With no item path the result is Values[2], and
        /// with no source path it is an empty string.
        /// </summary>
        private string formatDisplayValueText(int index)
        {
            if (CustomizedColumnSourcePath == null)
            {
                return string.Empty;
            }
            string result = CustomizedColumnSourcePath + string.Format("[{0}]", index);
            if (CusColumnCellSelectedItemPath != null)
            {
                result += "." + CusColumnCellSelectedItemPath;
            }
            return result;
        }

        /// <summary>
        /// Keeps generated columns in step with the header collection; Replace and Move changes
        /// leave the columns as they are.
        /// </summary>
        private void CustomizedColumnsHeaders_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            switch (e.Action)
            {
                case NotifyCollectionChangedAction.Add:
                    foreach (var newItem in e.NewItems)
                    {
                        var header = newItem as string;
                        // The header's position in the source list, not in the header list,
                        // becomes the index in the binding path.
                        var index = getIndexFromSource(header);
                        var presetValues = CustomizedColumnsSource[index];
                        var binding = formatDisplayValueText(index);
                        DataGridColumn column;
                        // A non-empty preset list gives a combo box limited to those values; an
                        // empty one gives a free text column.
                        if (presetValues.Value.Count > 0)
                        {
                            column = createComboboxColumn(header, binding, presetValues.Value, CusColumnWidth);
                        }
                        else
                        {
                            column = createTextBoxColumn(header, binding, CusColumnWidth);
                        }
                        // New columns are appended after any existing ones, so markup columns stay
                        // in front.
                        this.Columns.Add(column);
                    }
                    break;
                case NotifyCollectionChangedAction.Remove:
                    foreach (var oldItem in e.OldItems)
                    {
                        var columnHeader = oldItem as string;
                        // Columns are matched by header text, so the first column with that header
                        // is removed, and a header with no column is ignored.
                        var column = Columns.FirstOrDefault(x => x.Header.ToString() == columnHeader);
                        if (column != null)
                        {
                            Columns.Remove(column);
                        }
                    }
                    break;
                case NotifyCollectionChangedAction.Reset:
                    {
                        // Removing at the fixed count repeatedly strips everything after the
                        // markup columns. For example, with 2 fixed and 5 in total, three columns
                        // are removed at index 2.
                        while (fixedColumnCount < Columns.Count)
                        {
                            Columns.RemoveAt(fixedColumnCount);
                        }
                    }
                    break;
            }

        }

        protected override void OnInitialized(EventArgs e)
        {
            base.OnInitialized(e);
            // Counted here, once markup columns exist and before any header change can add more.
            fixedColumnCount = Columns.Count();
            if (CustomizedColumnsHeaders != null)
            {
                // Subscribing only when the headers are already set means a collection assigned
                // after this point drives no columns.
                CustomizedColumnsHeaders.CollectionChanged += CustomizedColumnsHeaders_CollectionChanged;
            }
        }
    }
}
