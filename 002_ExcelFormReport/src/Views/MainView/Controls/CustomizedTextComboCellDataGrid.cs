/*
 * A DataGrid that keeps the columns declared in markup as a fixed prefix, adds one extra column
 * for each string in CustomizedColumnsHeaders, and lets the user reorder rows by dragging. Each
 * header is looked up by key in CustomizedColumnsSource. Its position there becomes the index in
 * the binding paths built from the path properties, and the size of its option list decides
 * between a combo box column and a text column. OnInitialized records how many fixed columns exist
 * before any extra ones are built, and OnPropertyChanged moves the CollectionChanged subscription
 * whenever a new header collection is assigned. The drag handlers share the row and item fields
 * declared next to them, and the final move is applied to the UserDefinedCharacteristics
 * collection of the MainViewModel in DataContext.
 */
using ExcelFormReport.Views.MainView.Models;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Media;

namespace ExcelFormReport.Views.MainView.Controls
{
    ///<summary>
    /// This DataGrid control seperates its content into 2 ways: 1 fixed columns and 2 customized columns. 
    /// All fixed columns must be defined in xaml file. Clients could register a list of strings to "CustomizedColumnsHeaders" to dynamicly add/remove TextBox columns
    /// with the column text as the given string. And all new added TextBox bindings are described by the following 2 Dependency Props: CustomizedColumnSourcePath & CusColumnCellSelectedItemPath.
    /// </summary>
    public class CustomizedTextComboCellDataGrid
        : DataGrid
    {
        #region Dependency Properties
        /// <summary>
        /// Dependency array of column texts to be added/removed as the CollectionChanged event triggered 
        /// </summary>
        public static readonly DependencyProperty CustomizedColumnsHeadersProperty =
           DependencyProperty.Register("CustomizedColumnsHeaders", typeof(ObservableCollection<string>),
           typeof(CustomizedTextComboCellDataGrid));


        /// <summary>
        /// Option lists keyed by header text. A header's position in this collection is the index
        /// used in its column's binding paths, and the length of its list chooses the column type.
        /// </summary>
        public static readonly DependencyProperty CustomizedColumnsSourceProperty =
         DependencyProperty.Register("CustomizedColumnsSource", typeof(ObservableCollection<KeyValuePair<string, ObservableCollection<string>>>),
         typeof(CustomizedTextComboCellDataGrid));

        /// <summary>
        /// Base path, relative to a row's item, of the indexed collection that every extra column
        /// binds into; when it is null no indexed path is built.
        /// </summary>
        public static readonly DependencyProperty CustomizedColumnSourcePathProperty =
           DependencyProperty.Register("CustomizedColumnPropertyName", typeof(string),
           typeof(CustomizedTextComboCellDataGrid));

        /// <summary>
        /// Optional member path appended after the indexed element to reach the value that a cell
        /// shows and edits.
        /// </summary>
        public static readonly DependencyProperty CusColumnCellSelectedItemPathProperty =
            DependencyProperty.Register("CusColumnSelectedItemPropertyName", typeof(string),
            typeof(CustomizedTextComboCellDataGrid));

        public static readonly DependencyProperty CusColumnCellValueOptionsPathProperty =
            DependencyProperty.Register("CusColumnValueOptionsPropertyName", typeof(string),
            typeof(CustomizedTextComboCellDataGrid));

        /// <summary>
        /// Member name that formatEnableText joins to the indexed element; when it or the source
        /// path is null, no enable path is produced.
        /// </summary>
        public static readonly DependencyProperty CusColumnCellEnablePropertyNameProperty =
            DependencyProperty.Register("CusColumnCellEnablePropertyName", typeof(string),
            typeof(CustomizedTextComboCellDataGrid));

        /// <summary>
        /// Width in pixels given to each extra column; an int property registered without metadata
        /// reads 0 until it is set.
        /// </summary>
        public static readonly DependencyProperty CusColumnWidthProperty =
            DependencyProperty.Register("CusColumnWidth", typeof(int),
            typeof(CustomizedTextComboCellDataGrid));

        /// <summary>
        /// Brush for the insertion line drawn on the row under the pointer while a row is being
        /// dragged.
        /// </summary>
        public static readonly DependencyProperty DragDropLineColorProperty =
            DependencyProperty.Register("DragDropLineColor", typeof(Brush),
            typeof(CustomizedTextComboCellDataGrid));

        #endregion

        #region Properties
        public ObservableCollection<string> CustomizedColumnsHeaders
        {
            get { return this.GetValue(CustomizedColumnsHeadersProperty) as ObservableCollection<string>; }
            set { this.SetValue(CustomizedColumnsHeadersProperty, value); }
        }

        public ObservableCollection<KeyValuePair<string, ObservableCollection<string>>> CustomizedColumnsSource
        {
            get { return this.GetValue(CustomizedColumnsSourceProperty) as ObservableCollection<KeyValuePair<string, ObservableCollection<string>>>; }
            set { this.SetValue(CustomizedColumnsSourceProperty, value); }
        }
        /// <summary>
        /// The property path for each textbox to bind to 
        /// </summary>
        public string CustomizedColumnSourcePath
        {
            get { return this.GetValue(CustomizedColumnSourcePathProperty) as string; }
            set { this.SetValue(CustomizedColumnSourcePathProperty, value); }
        }

        public string CusColumnCellSelectedItemPath
        {
            get { return this.GetValue(CusColumnCellSelectedItemPathProperty) as string; }
            set { this.SetValue(CusColumnCellSelectedItemPathProperty, value); }
        }

        public string CusColumnCellValueOptionsPath
        {
            get { return this.GetValue(CusColumnCellValueOptionsPathProperty) as string; }
            set { this.SetValue(CusColumnCellValueOptionsPathProperty, value); }
        }

        public string CusColumnCellEnablePropertyName
        {
            get { return ((string)(this.GetValue(CusColumnCellEnablePropertyNameProperty))); }
            set { this.SetValue(CusColumnCellEnablePropertyNameProperty, value); }
        }

        public int CusColumnWidth
        {
            get { return ((int)(this.GetValue(CusColumnWidthProperty))); }
            set { this.SetValue(CusColumnWidthProperty, value); }
        }

        public Brush DragDropLineColor
        {
            get { return ((Brush)(this.GetValue(DragDropLineColorProperty))); }
            set { this.SetValue(DragDropLineColorProperty, value); }
        }

        #endregion

        #region Private functions

        /// <summary>
        /// Returns the position of the first source entry whose key equals name, or -1. A default
        /// KeyValuePair has a null key, so a null Key means FirstOrDefault found nothing; IndexOf
        /// then locates that same pair by value equality.
        /// </summary>
        private int getIndexFromSource(string name)
        {
            var pair = this.CustomizedColumnsSource.FirstOrDefault(x => x.Key == name);
            if (pair.Key != null)
            {
                return this.CustomizedColumnsSource.IndexOf(pair);
            }
            return -1;
        }

        /// <summary>
        /// The cell text is bound to the given path and written back on every keystroke because of
        /// the PropertyChanged trigger; the int width converts to a pixel DataGridLength.
        /// </summary>
        private static DataGridColumn createTextBoxColumn(string header, string selectedText, int width = 0, string isEnabledText = null)
        {
            Binding bindingSelectedText = new Binding(selectedText)
            {
                UpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged
            };
            DataGridTextColumn dataGridTextColumn = new DataGridTextColumn()
            {
                Binding = bindingSelectedText,
                Header = header,
                Width = width,
            };

            return dataGridTextColumn;
        }

        /// <summary>
        /// The path is bound as the selected item, and the options reach ItemsSource through a
        /// binding whose Source is the given list, so every row of the column offers that one list;
        /// when it is an observable collection, changes to it reach the dropdown.
        /// </summary>
        private static DataGridColumn createComboboxColumn(string header, string selectedText, IEnumerable<string> valueOptions, int width = 0, string isEnabledText = null)
        {
            Binding bindingSelectedText = new Binding(selectedText)
            {
                UpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged
            };
            Binding bindingValueOptions = new Binding()
            {
                Source = valueOptions,
            };
            var f_Column = new DataGridComboBoxColumn()
            {
                Header = header,
                Width = width,
                SelectedItemBinding = bindingSelectedText
            };
            BindingOperations.SetBinding(f_Column, DataGridComboBoxColumn.ItemsSourceProperty, bindingValueOptions);

            return f_Column;
        }

        /// <summary>
        /// With source path P and selected-item path S, index 2 gives "P[2].S", or "P[2]" when S is
        /// null. An empty string is returned when P is null, which binds to the row item itself.
        /// </summary>
        private string formatDisplayValueText(int index)
        {
            if (this.CustomizedColumnSourcePath == null)
            {
                return string.Empty;
            }

            var displayValueBindingText = this.CustomizedColumnSourcePath + string.Format("[{0}]", index);
            if (this.CusColumnCellSelectedItemPath != null)
            {
                displayValueBindingText += ("." + this.CusColumnCellSelectedItemPath);
            }

            return displayValueBindingText;
        }

        /// <summary>
        /// Uses the same indexing for the enable member: P and E at index 2 give "P[2].E". The
        /// result is null when either part is missing.
        /// </summary>
        private string formatEnableText(int index)
        {
            if (this.CusColumnCellEnablePropertyName is null ||
                this.CustomizedColumnSourcePath is null)
            {
                return null;
            }

            return (this.CustomizedColumnSourcePath + string.Format("[{0}].", index) + this.CusColumnCellEnablePropertyName);
        }

        /// <summary>
        /// Keeps the extra columns in step with the header collection; rebuildCustomizedColumns
        /// also calls it directly with synthetic Reset and Add arguments.
        /// </summary>
        private void CustomizedColumnsHeaders_CollectionChanged(object sender, System.Collections.Specialized.NotifyCollectionChangedEventArgs e)
        {
            switch (e.Action)
            {
                case System.Collections.Specialized.NotifyCollectionChangedAction.Add:
                    // adding columns in "AfterFixedFields"
                    foreach (var item in e.NewItems)
                    {
                        var strItem = item as string;
                        // Each added header needs a matching key in CustomizedColumnsSource,
                        // because the index found here is used both to read the entry and to build
                        // the paths.
                        var sourceIndex = getIndexFromSource(strItem);
                        var pairItem = this.CustomizedColumnsSource[sourceIndex];
                        var displayValueText = formatDisplayValueText(sourceIndex);
                        var enableText = formatEnableText(sourceIndex);
                        // More than one option gives a combo box column; one option or none gives
                        // a plain text column. New columns are appended after every existing
                        // column, so they follow the order in which headers arrive.
                        DataGridColumn newColumn = pairItem.Value.Count > 1 ?
                            createComboboxColumn(strItem, displayValueText, pairItem.Value, this.CusColumnWidth, enableText) :
                            createTextBoxColumn(strItem, displayValueText, this.CusColumnWidth, enableText);

                        this.Columns.Add(newColumn);
                    }
                    break;
                case System.Collections.Specialized.NotifyCollectionChangedAction.Remove:
                    // remove columns
                    foreach (var item in e.OldItems)
                    {
                        var columnHeader = item as string;
                        // Matches by header text, so the first column whose header reads the same
                        // is removed, fixed columns included; a header with no matching column is
                        // ignored.
                        var columnShouldRemoved = this.Columns.FirstOrDefault(x => x.Header.ToString() == columnHeader);
                        if (columnShouldRemoved != null)
                        {
                            this.Columns.Remove(columnShouldRemoved);
                        }
                    }
                    break;
                case System.Collections.Specialized.NotifyCollectionChangedAction.Reset:
                    // Columns from index fixedColumnCount onward are the extra ones; removing at
                    // that index until the count falls back leaves only the fixed prefix. Example:
                    // with 3 fixed and 2 extra columns, index 3 is removed twice.
                    while (fixedColumnCount < this.Columns.Count)
                    {
                        // reset only remove the custom columns
                        this.Columns.RemoveAt(fixedColumnCount);
                    }
                    break;
                default:
                    break;
            }
        }
        #endregion
        #region Events

        protected override void OnInitialized(EventArgs e)
        {
            base.OnInitialized(e);
            // This count must be read before rebuildCustomizedColumns adds anything, because the
            // Reset branch treats every column past it as removable.
            this.fixedColumnCount = this.Columns.Count;
            // Columns for headers already present are built here. The collection handler is
            // attached in OnPropertyChanged whenever a collection is assigned.
            this.rebuildCustomizedColumns();
            // Mouse move starts a drag; enter, leave and over redraw the insertion line; drop
            // records the target item.
            this.MouseMove += new System.Windows.Input.MouseEventHandler(onMouseMove);
            this.DragEnter += new DragEventHandler(onCheckDropTarget);
            this.DragLeave += new DragEventHandler(onCheckDropTarget);
            this.DragOver += new DragEventHandler(onCheckDropTarget);
            this.Drop += new DragEventHandler(onDrop);
        }

        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            base.OnPropertyChanged(e);
            if (e.Property == CustomizedColumnsHeadersProperty)
            {
                // Detaching from the previous collection stops its later changes from adding or
                // removing columns here.
                if (e.OldValue is ObservableCollection<string> oldHeaders)
                {
                    oldHeaders.CollectionChanged -= this.CustomizedColumnsHeaders_CollectionChanged;
                }
                if (e.NewValue is ObservableCollection<string> newHeaders)
                {
                    newHeaders.CollectionChanged += this.CustomizedColumnsHeaders_CollectionChanged;
                }
                // Before initialization fixedColumnCount is still -1, so the rebuild waits;
                // OnInitialized performs it itself.
                if (this.IsInitialized)
                {
                    this.rebuildCustomizedColumns();
                }
            }
        }

        /// <summary>
        /// Clears all extra columns, then adds one per current header in order. The add step is
        /// skipped when there are no headers or no source to look them up in.
        /// </summary>
        private void rebuildCustomizedColumns()
        {
            var headers = this.CustomizedColumnsHeaders;
            this.CustomizedColumnsHeaders_CollectionChanged(headers, new System.Collections.Specialized.NotifyCollectionChangedEventArgs(System.Collections.Specialized.NotifyCollectionChangedAction.Reset));
            if (headers != null && headers.Count > 0 && this.CustomizedColumnsSource != null)
            {
                // ToList gives the Add arguments their own copy of the headers as the new items.
                this.CustomizedColumnsHeaders_CollectionChanged(headers, new System.Collections.Specialized.NotifyCollectionChangedEventArgs(System.Collections.Specialized.NotifyCollectionChangedAction.Add, headers.ToList()));
            }
        }

        /// <summary>
        /// Walks up the visual tree starting from element itself. It returns the first T found, or
        /// null when element is null or the walk reaches a parent that is not a UIElement.
        /// </summary>
        private T findVisualParent<T>(UIElement element) where T : UIElement
        {
            UIElement parent = element;
            while (parent != null)
            {
                if (parent is T theControl)
                {
                    return theControl;
                }
                parent = VisualTreeHelper.GetParent(parent) as UIElement;
            }

            return null;
        }

        /// <summary>
        /// Number of columns declared in markup; -1 until OnInitialized sets it.
        /// </summary>
        private int fixedColumnCount = -1;
        /// <summary>
        /// Index of the row under the pointer at the last mouse move with the left button down;
        /// compared with the hovered row to place the insertion line.
        /// </summary>
        private int originalSelectedGridIndex = -1;
        /// <summary>
        /// Row currently showing the insertion line, so the line can be cleared before another row
        /// gets one or when the drop happens.
        /// </summary>
        private DataGridRow originalRow;
        /// <summary>
        /// Item of the row dropped on; onDrop sets it, and onMouseMove reads it and clears it once
        /// DoDragDrop returns.
        /// </summary>
        private UserDefinedCharacteristic targetItem;
        private void onCheckDropTarget(object sender, DragEventArgs e)
        {
            var targetRow = this.findVisualParent<DataGridRow>(e.OriginalSource as UIElement);
            // A null row also compares as false here, so hovering outside any row, or over a row
            // whose item is not a UserDefinedCharacteristic, refuses the drop.
            if (targetRow?.Item is UserDefinedCharacteristic == false)
            {
                e.Effects = DragDropEffects.None;
                return;
            }

            var rowTarget = targetRow.GetIndex();
            if (originalRow != null)
            {
                originalRow.BorderBrush = Brushes.Transparent;
                originalRow.BorderThickness = new Thickness(0);
            }

            // A negative offset means the target is above the dragged row and gets a top line; a
            // positive offset means below and gets a bottom line; over the dragged row itself no
            // line is drawn. Example: dragging row 3 over row 1 gives -2 and a top line.
            var targetOffset = rowTarget - originalSelectedGridIndex;
            if (targetOffset < 0)
            {
                targetRow.BorderBrush = this.DragDropLineColor;
                targetRow.BorderThickness = new Thickness(0, 2, 0, 0);
            }
            else if (targetOffset > 0)
            {
                targetRow.BorderBrush = this.DragDropLineColor;
                targetRow.BorderThickness = new Thickness(0, 0, 0, 2);
            }

            originalRow = targetRow;
        }

        private void onDrop(object sender, DragEventArgs e)
        {
            // Starts as None and becomes Move only over a UserDefinedCharacteristic row; that
            // value is what DoDragDrop returns to onMouseMove.
            e.Effects = DragDropEffects.None;
            e.Handled = true;
            var targetRow = this.findVisualParent<DataGridRow>(e.OriginalSource as UIElement);
            if (targetRow != null)
            {
                this.targetItem = targetRow.Item as UserDefinedCharacteristic;
                if (this.targetItem != null)
                {
                    e.Effects = DragDropEffects.Move;
                }
            }

            if (originalRow != null)
            {
                originalRow.BorderBrush = Brushes.Transparent;
                originalRow.BorderThickness = new Thickness(0, 0, 0, 0);
            }
        }
        private void onMouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            if (e.LeftButton != System.Windows.Input.MouseButtonState.Pressed)
            {
                return;
            }

            var dataGridRow = this.findVisualParent<DataGridRow>(e.OriginalSource as FrameworkElement);
            if (dataGridRow != null)
            {
                this.originalSelectedGridIndex = dataGridRow.GetIndex();
                // Only a selected row that is not in edit mode starts a drag, so clicking or
                // selecting text inside a cell being edited does not move rows.
                if (dataGridRow.IsSelected && !dataGridRow.IsEditing)
                {
                    var selectedItem = (UserDefinedCharacteristic)dataGridRow.Item;
                    // DoDragDrop blocks until the drop finishes, so onDrop has already stored
                    // targetItem by the time it returns.
                    if (DragDrop.DoDragDrop(dataGridRow, selectedItem, DragDropEffects.Move) == DragDropEffects.Move)
                    {
                        if (this.targetItem != null)
                        {
                            // Remove and reinsert the dragged item into the customizedItemList
                            MainViewModel pageViewModel = (MainViewModel)this.DataContext;
                            // The move uses positions in the view model's collection, not grid row
                            // indexes. Move removes and then reinserts, so for [a,b,c,d], moving 3
                            // to 1 gives [a,d,b,c] (above the old row 1, matching the top line)
                            // and moving 1 to 3 gives [a,c,d,b] (below the old row 3, matching the
                            // bottom line).
                            var currentIndex = pageViewModel.UserDefinedCharacteristics.IndexOf(selectedItem);
                            var insertToIndex = pageViewModel.UserDefinedCharacteristics.IndexOf(this.targetItem);
                            if (currentIndex != insertToIndex)
                            {
                                pageViewModel.UserDefinedCharacteristics.Move(currentIndex, insertToIndex);
                            }
                            this.targetItem = null;
                        }
                    }
                }
            }
        }

        #endregion
    }
}
